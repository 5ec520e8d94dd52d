' Keeps two kinds of lookup data in the shared cache as lists of small serializable copies: user
' records with their branch code, and active product class questions grouped by subsystem, product
' class, organization and organization unit. Each class loads its list on first request by filling
' a read-only collection, copying its rows through UpdateList and storing the list under the key
' from GetCacheKey. Reads check the cache, take a class-wide lock, check again and fill only if
' the list is still missing. Clear removes one key so the next read reloads it. Refresh rebuilds
' the entries for one user or question, but only inside a list that is already cached.
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.API.Core

Namespace GlobalDataCacheInfo

#Region "Added Code in May 20, 2013"

    ''' <summary>
    ''' Cached copy of one persona security user row, keeping only the branch code and user ID so
    ''' that the list stays small and serializable.
    ''' </summary>
    <Serializable()> _
    Public Class CachedDRATATIXPersonaSecurityUser

#Region "Class Specific Variables"

        ''' <summary>
        ''' Serializes cache fills for this class, so concurrent first reads cause one database load
        ''' rather than one per thread.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()

#End Region

#Region "Properties"

        Public Property DRATATIXBranchCode As String


        Public Property UserId As String


#End Region

#Region "Cache Functionality"

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' A single fixed key means every user shares one cached list.
        ''' </summary>
        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedDRATATIXPersonaSecurityUser"
        End Function

        ''' <summary>
        ''' Loads every user row with no filter and stores the result, replacing whatever the key
        ''' held. The GetCachedData overloads call it only while holding DataFillLock.
        ''' </summary>
        Private Shared Sub FillData(context As Milerel.API.Core.BusinessContext)

            _logger.Debug(context, "Executing CachedDRATATIXPersonaSecurityUser.FillData")
            Dim oCollection As PersonaSecurityInfo.PersonaSecurityUsers
            Dim cacheList As New List(Of CachedDRATATIXPersonaSecurityUser)

            oCollection = GetCollectionReadOnly(context, NamespaceEnum.PersonaSecurityInfo,      ' context
                                                 "PersonaSecurityUsers")                               ' name of collection

            oCollection.Fill()

            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            ' cacheList starts as a new empty list, so UpdateList always appends here.
            cacheList = CachedDRATATIXPersonaSecurityUser.UpdateList(cacheList, oCollection)


            CacheManager.Provider.AddItem(CachedDRATATIXPersonaSecurityUser.GetCacheKey, cacheList)

            _logger.Debug(context, "Exiting CachedDRATATIXPersonaSecurityUser.FillData")

        End Sub

        ''' <summary>
        ''' Appends one copy per collection row to the given list and returns that same list. A
        ''' Nothing list is returned unchanged and nothing is added.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedDRATATIXPersonaSecurityUser), oCollection As PersonaSecurityInfo.PersonaSecurityUsers) As List(Of CachedDRATATIXPersonaSecurityUser)

            _logger.Debug(oCollection.BusinessContext, "Executing CachedDRATATIXPersonaSecurityUser.UpdateList")

            Dim obj As CachedDRATATIXPersonaSecurityUser

            If Not cacheList Is Nothing Then
                For Each item As PersonaSecurityInfo.PersonaSecurityUser In oCollection
                    obj = New CachedDRATATIXPersonaSecurityUser
                    obj.DRATATIXBranchCode = item.DRATATIXBranchCode
                    obj.UserId = item.UserId

                    cacheList.Add(obj)
                Next
            End If

            Return cacheList
        End Function


        ''' <summary>
        ''' Returns the whole cached user list and loads it on a miss. The first Exists check avoids
        ''' the lock when the list is already cached, and the second one, inside the lock, stops
        ''' threads that were waiting from loading it again.
        ''' </summary>
        Public Shared Function GetCachedData(context As Milerel.API.Core.BusinessContext) As List(Of CachedDRATATIXPersonaSecurityUser)

            _logger.Debug(context, "Executing CachedDRATATIXPersonaSecurityUser.GetCachedData")
            If CacheManager.Provider.Exists(Of List(Of CachedDRATATIXPersonaSecurityUser))(CachedDRATATIXPersonaSecurityUser.GetCacheKey) = False Then
                SyncLock (CachedDRATATIXPersonaSecurityUser.DataFillLock)
                    If (CacheManager.Provider.Exists(Of List(Of CachedDRATATIXPersonaSecurityUser))(CachedDRATATIXPersonaSecurityUser.GetCacheKey) = False) Then
                        FillData(context)
                    End If

                End SyncLock
            End If


            Dim oList As List(Of CachedDRATATIXPersonaSecurityUser) = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXPersonaSecurityUser))(CachedDRATATIXPersonaSecurityUser.GetCacheKey)
            Return oList

        End Function

        ''' <summary>
        ''' Returns the first cached user whose UserId matches case-insensitively, or Nothing if
        ''' none does. For example, a user stored as "Abc" is found by a lookup for "ABC".
        ''' </summary>
        Public Shared Function GetCachedData(context As Milerel.API.Core.BusinessContext, userid As String) As CachedDRATATIXPersonaSecurityUser

            _logger.Debug(context, "Executing CachedDRATATIXPersonaSecurityUser.GetCachedData")
            ' A Nothing result from GetItem is treated as a cache miss.
            Dim cacheList As List(Of CachedDRATATIXPersonaSecurityUser) = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXPersonaSecurityUser))(CachedDRATATIXPersonaSecurityUser.GetCacheKey)
            If cacheList Is Nothing Then
                SyncLock (CachedDRATATIXPersonaSecurityUser.DataFillLock)
                    If (CacheManager.Provider.Exists(Of List(Of CachedDRATATIXPersonaSecurityUser))(CachedDRATATIXPersonaSecurityUser.GetCacheKey) = False) Then
                        FillData(context)
                    End If
                    ' The list is read again inside the lock, because another thread may have
                    ' filled the key while this one was waiting.
                    cacheList = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXPersonaSecurityUser))(CachedDRATATIXPersonaSecurityUser.GetCacheKey)

                End SyncLock
            End If


            Dim oEntry As CachedDRATATIXPersonaSecurityUser = (From item In cacheList _
                                          Where (String.Equals(item.UserId, userid, StringComparison.InvariantCultureIgnoreCase))).FirstOrDefault

            Return oEntry

        End Function


        ''' <summary>
        ''' Drops the whole user list, and the next GetCachedData call reloads every row.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As Milerel.API.Core.BusinessContext)

            _logger.Debug(context, "Executing CachedDRATATIXPersonaSecurityUser.ClearCachedData")
            CacheManager.Provider.RemoveItem(CachedDRATATIXPersonaSecurityUser.GetCacheKey)

        End Sub

        ''' <summary>
        ''' Reloads the rows for one user into the cached list. When no list is cached, nothing
        ''' happens and no full load is started.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As Milerel.API.Core.BusinessContext, userid As String)

            _logger.Debug(context, "Entering CachedDRATATIXPersonaSecurityUser.RefreshCachedData")

            Dim oCollection As PersonaSecurityInfo.PersonaSecurityUsers
            Dim cacheList As List(Of CachedDRATATIXPersonaSecurityUser) = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXPersonaSecurityUser))(CachedDRATATIXPersonaSecurityUser.GetCacheKey)

            If Not cacheList Is Nothing Then

                oCollection = GetCollectionReadOnly(context, NamespaceEnum.PersonaSecurityInfo,      ' context
                                  "PersonaSecurityUsers")                               ' name of collection

                ' Only this user's rows are fetched from the database.
                oCollection.Filter.Add("UserId", userid)
                oCollection.Fill()
                _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

                ' The changes are made on a copy, so any caller still holding the earlier list
                ' instance never sees it shrink or grow.
                cacheList = New List(Of CachedDRATATIXPersonaSecurityUser)(cacheList)
                ' Removes every entry for the user, duplicates included, using the same
                ' case-insensitive match as the lookup.
                cacheList.RemoveAll(Function(k) String.Equals(k.UserId, userid, StringComparison.InvariantCultureIgnoreCase))

                ' Fresh rows go to the end of the list. If the user no longer exists, the list
                ' just loses that entry.
                cacheList = UpdateList(cacheList, oCollection)

                ' Storing the copy under the same key replaces the earlier list.
                CacheManager.Provider.AddItem(CachedDRATATIXPersonaSecurityUser.GetCacheKey, cacheList)

            End If

            _logger.Debug(context, "Exiting CachedDRATATIXPersonaSecurityUser.RefreshCachedData")

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Cached copy of one product class question row. A separate list is cached for each
    ''' combination of subsystem, product class, organization and organization unit.
    ''' </summary>
    <Serializable()> _
    Public Class CachedDRATATIXProductClassQuestion

#Region "Class Specific Variables"

        ''' <summary>
        ''' One lock covers every key of this class, so fills for different combinations also run
        ''' one at a time.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()

#End Region

#Region "Properties"

        Public Property FormDescription As String


        Public Property IsActive As Boolean


        Public Property ProductClassQuestionId As Long


        Public Property ProductSubclassCode As String


        Public Property Subsystem As String


        Public Property ProductClassCode As String


        Public Property OrganizationId As String


        Public Property OrganizationUnitId As String


#End Region

#Region "Cache Functionality"

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Private Shared Function GetCacheKey(subsystem As String, productclasscode As String, organizationid As String, organizationunitid As String) As String
            ' An example key is
            ' "GlobalDataCacheInfo.CachedDRATATIXProductClassQuestion.MBR.PC1.ORG1.U1". A Nothing part
            ' formats as empty text. Parts are joined with dots, so parts that contain dots can
            ' form the same key as a different set of parts.
            Return String.Format("GlobalDataCacheInfo.CachedDRATATIXProductClassQuestion.{0}.{1}.{2}.{3}", subsystem, productclasscode, organizationid, organizationunitid)
        End Function

        ''' <summary>
        ''' Loads the active questions for one combination of the four key parts and stores them
        ''' under the key built from the same four values. That way each read finds exactly what was
        ''' loaded for its arguments.
        ''' </summary>
        Private Shared Sub FillData(context As Milerel.API.Core.BusinessContext, subsystem As String, productclasscode As String, organizationid As String, organizationunitid As String)

            _logger.Debug(context, "Executing CachedDRATATIXProductClassQuestion.FillData")
            Dim oCollection As CommunityInfo.DRATATIXProductClassQuestions
            Dim cacheList As New List(Of CachedDRATATIXProductClassQuestion)

            oCollection = GetCollectionReadOnly(context, NamespaceEnum.CommunityInfo,      ' context
                                                 "DRATATIXProductClassQuestions")                               ' name of collection

            ' The four filter values match the parts of the cache key.
            oCollection.Filter.Add("Subsystem", subsystem)
            oCollection.Filter.Add("ProductClassCode", productclasscode)
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            ' Only rows with IsActive equal to "Y" are loaded, so the cached lists hold active
            ' questions only.
            oCollection.Filter.Add("IsActive", QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()

            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            cacheList = CachedDRATATIXProductClassQuestion.UpdateList(cacheList, oCollection)


            CacheManager.Provider.AddItem(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid), cacheList)

            _logger.Debug(context, "Exiting CachedDRATATIXProductClassQuestion.FillData")

        End Sub

        ''' <summary>
        ''' Appends one copy per row and then returns a new list sorted by ProductSubclassCode. A
        ''' Nothing list is returned unchanged.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedDRATATIXProductClassQuestion), oCollection As CommunityInfo.DRATATIXProductClassQuestions) As List(Of CachedDRATATIXProductClassQuestion)

            _logger.Debug(oCollection.BusinessContext, "Executing CachedDRATATIXProductClassQuestion.UpdateList")

            Dim obj As CachedDRATATIXProductClassQuestion

            If Not cacheList Is Nothing Then
                For Each item As CommunityInfo.DRATATIXProductClassQuestion In oCollection
                    obj = New CachedDRATATIXProductClassQuestion
                    obj.FormDescription = item.FormDescription
                    obj.IsActive = item.IsActive
                    obj.ProductClassQuestionId = item.ProductClassQuestionId
                    obj.ProductSubclassCode = item.ProductSubclassCode
                    obj.Subsystem = item.Subsystem
                    obj.ProductClassCode = item.ProductClassCode
                    obj.OrganizationId = item.OrganizationId
                    obj.OrganizationUnitId = item.OrganizationUnitId

                    cacheList.Add(obj)
                Next
                ' OrderBy is a stable sort, so questions with equal subclass codes keep the order
                ' in which they were added. Nothing codes sort ahead of all others.
                cacheList = cacheList.OrderBy(Function(x) x.ProductSubclassCode).ToList
            End If

            Return cacheList
        End Function


        ''' <summary>
        ''' Returns the list for one combination and loads it on a miss, using the same check, lock
        ''' and re-check pattern as the user cache.
        ''' </summary>
        Public Shared Function GetCachedData(context As Milerel.API.Core.BusinessContext, subsystem As String, productclasscode As String, organizationid As String, organizationunitid As String) As List(Of CachedDRATATIXProductClassQuestion)

            _logger.Debug(context, "Executing CachedDRATATIXProductClassQuestion.GetCachedData")
            If CacheManager.Provider.Exists(Of List(Of CachedDRATATIXProductClassQuestion))(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid)) = False Then
                SyncLock (CachedDRATATIXProductClassQuestion.DataFillLock)
                    If (CacheManager.Provider.Exists(Of List(Of CachedDRATATIXProductClassQuestion))(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid)) = False) Then
                        FillData(context, subsystem, productclasscode, organizationid, organizationunitid)
                    End If

                End SyncLock
            End If


            Dim oList As List(Of CachedDRATATIXProductClassQuestion) = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXProductClassQuestion))(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid))
            Return oList

        End Function

        ''' <summary>
        ''' Returns one question from the list for the given combination, loading that list first if
        ''' it is not cached.
        ''' </summary>
        Public Shared Function GetCachedData(context As Milerel.API.Core.BusinessContext, subsystem As String, productclasscode As String, organizationid As String, organizationunitid As String, productclassquestionid As Long) As CachedDRATATIXProductClassQuestion

            _logger.Debug(context, "Executing CachedDRATATIXProductClassQuestion.GetCachedData")
            Dim cacheList As List(Of CachedDRATATIXProductClassQuestion) = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXProductClassQuestion))(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid))
            If cacheList Is Nothing Then
                SyncLock (CachedDRATATIXProductClassQuestion.DataFillLock)
                    If (CacheManager.Provider.Exists(Of List(Of CachedDRATATIXProductClassQuestion))(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid)) = False) Then
                        FillData(context, subsystem, productclasscode, organizationid, organizationunitid)
                    End If
                    ' The list is read again inside the lock in case another thread filled it
                    ' while this one was waiting.
                    cacheList = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXProductClassQuestion))(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid))

                End SyncLock
            End If


            ' Both IDs are turned into decimal text before comparison. For example, 42 becomes
            ' "42" on both sides, so this amounts to numeric equality, and the case-insensitive
            ' option has no effect on digits. Nothing is returned when no question matches.
            Dim oEntry As CachedDRATATIXProductClassQuestion = (From item In cacheList _
                                          Where (String.Equals(CStr(item.ProductClassQuestionId), CStr(productclassquestionid), StringComparison.InvariantCultureIgnoreCase))).FirstOrDefault

            Return oEntry

        End Function

        ''' <summary>
        ''' Removes only the list for this combination. Lists for other combinations stay cached.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As Milerel.API.Core.BusinessContext, subsystem As String, productclasscode As String, organizationid As String, organizationunitid As String)

            _logger.Debug(context, "Executing CachedDRATATIXProductClassQuestion.ClearCachedData")
            CacheManager.Provider.RemoveItem(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid))

        End Sub

        ''' <summary>
        ''' Reloads one question into the cached list for the given combination. When that list is
        ''' not cached, nothing happens.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As Milerel.API.Core.BusinessContext, subsystem As String, productclasscode As String, organizationid As String, organizationunitid As String, productclassquestionid As Long)

            _logger.Debug(context, "Entering CachedDRATATIXProductClassQuestion.RefreshCachedData")

            Dim oCollection As CommunityInfo.DRATATIXProductClassQuestions
            Dim cacheList As List(Of CachedDRATATIXProductClassQuestion) = CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXProductClassQuestion))(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid))

            If Not cacheList Is Nothing Then

                oCollection = GetCollectionReadOnly(context, NamespaceEnum.CommunityInfo,      ' context
                                  "DRATATIXProductClassQuestions")                               ' name of collection

                ' The database filter uses only the question ID and the active flag, not the four
                ' key parts.
                oCollection.Filter.Add("ProductClassQuestionId", CStr(productclassquestionid))
                ' If the question is now inactive or gone, the fill returns no rows, and the
                ' refresh only removes its old entry.
                oCollection.Filter.Add("IsActive", QueryOperatorEnum.Equal, "Y")
                oCollection.Fill()
                _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

                ' The changes are made on a copy, so any caller still holding the earlier list is
                ' not changed in place.
                cacheList = New List(Of CachedDRATATIXProductClassQuestion)(cacheList)
                cacheList.RemoveAll(Function(k) String.Equals(CStr(k.ProductClassQuestionId), CStr(productclassquestionid), StringComparison.InvariantCultureIgnoreCase))

                ' UpdateList sorts again, so the refreshed question takes its place by
                ' ProductSubclassCode instead of going to the end.
                cacheList = UpdateList(cacheList, oCollection)

                CacheManager.Provider.AddItem(CachedDRATATIXProductClassQuestion.GetCacheKey(subsystem, productclasscode, organizationid, organizationunitid), cacheList)

            End If

            _logger.Debug(context, "Exiting CachedDRATATIXProductClassQuestion.RefreshCachedData")

        End Sub

#End Region

    End Class


#End Region
End Namespace
