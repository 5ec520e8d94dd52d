' Keeps a process-wide list of certification records in a cache under one fixed key, copied from
' the CertificationInfo business collection. The first call to either GetCachedData overload runs
' FillData, which reads every certification, copies each one through UpdateList and stores the
' list with CacheManager.Provider. The overload that takes a certification code, organization and
' organization unit returns one matching record, ignoring case. ClearCachedData drops the list so
' the next read reloads everything. RefreshCachedData rereads only the rows for one code,
' organization and unit and stores a rebuilt list in place of the old one.
Imports Milerel.Logging

Namespace GlobalDataCacheInfo
    
    ''' <summary>
    ''' Every property is a plain value or a string, so the Serializable attribute lets instances,
    ''' and the cached list of them, go through .NET runtime serialization as they are.
    ''' </summary>
    <Serializable()>
    Public Class CachedCertification
    
        ''' <summary>
        ''' This lock is shared by every caller in the process. Both GetCachedData overloads take it
        ''' so that only one thread runs FillData at a time. ClearCachedData and RefreshCachedData
        ''' do not take it.
        ''' </summary>
        Private Shared ReadOnly DataFillLock = New Object()

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' These properties mirror the Certification business object one to one. A new field needs
        ''' a property here and an assignment in UpdateList, or it stays at its default in the
        ''' cache.
        ''' </summary>
        Public Property AllowWebRegistrationFlag As System.Boolean
        Public Property ApplicationProcessFlag As System.Boolean
        Public Property CategoryCode As System.String
        Public Property CertificationCode As System.String
        Public Property CertificationTypeCode As System.String
        Public Property CompletionOptionCode As System.String
        Public Property CompletionOptionMonths As System.Int32
        Public Property CreateRecertProgramFlag As System.Boolean
        Public Property Credential As System.String
        Public Property CustomerTypeCode As System.String
        Public Property Description As System.String
        Public Property EffectiveDate As System.DateTime
        Public Property EnrollmentExpirationDate As System.DateTime
        Public Property ExpirationCutoffMonthDay As System.String
        Public Property ExpirationDateMask As System.String
        Public Property ExpirationOptionCode As System.String
        Public Property ExpirationOptionDate As System.DateTime
        Public Property ExpirationOptionMonths As System.Int32
        Public Property GraceMonths As System.Int32
        Public Property LargeImageFile As System.String
        Public Property MarkCompletionManuallyFlag As System.Boolean
        Public Property MembersOnlyFlag As System.Boolean
        Public Property MinimumGpa As System.Decimal
        Public Property OrganizationId As System.String
        Public Property OrganizationUnitId As System.String
        Public Property ProductRequiredFlag As System.Boolean
        Public Property RecertificationProgram As System.String
        Public Property ReplacesCredential As System.String
        Public Property RequiredParentProduct As System.String
        Public Property RequiredProductCode As System.String
        Public Property SmallImageFile As System.String
        Public Property UpdateCredentialsFlag As System.Boolean
        Public Property WebEndDate As System.DateTime
        Public Property WebStartDate As System.DateTime
        Public Property WebText As System.String
    

        ''' <summary>
        ''' The key never depends on the context, so every caller reads and writes the same single
        ''' cached list.
        ''' </summary>
        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedCertification"
        End Function

        ''' <summary>
        ''' Builds a fresh, complete list and stores it, replacing whatever is under the key. The
        ''' GetCachedData callers hold DataFillLock and check that the entry is missing before
        ''' calling this.
        ''' </summary>
        Private Shared Sub FillData(context As API.Core.BusinessContext)
            _logger.Debug(context, "Executing CachedCertification.FillData")
            Dim oCollection As API.Generated.CertificationInfo.Certifications
            Dim list = New Collections.Generic.List(Of CachedCertification)()
            ' No filter is added before Fill, so every certification row is read.
            oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.CertificationInfo, "Certifications")
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' The list passed in is new and never Nothing, so UpdateList always returns it with
            ' one entry per row appended.
            list = UpdateList(list, oCollection)
            CacheManager.Provider.AddItem(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey(), list)
            _logger.Debug(context, "Exiting CachedCertification.FillData")
        End Sub

        ''' <summary>
        ''' Appends one new CachedCertification per business object to the given list, then returns
        ''' that same list, changed. If the list is Nothing it returns Nothing and copies nothing.
        ''' Duplicates are not checked: if a code, organization and unit combination already exists
        ''' in the list, a second entry is added.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As Collections.Generic.List(Of CachedCertification),
                                           oCollection As API.Generated.CertificationInfo.Certifications) _
                                           As Collections.Generic.List(Of CachedCertification)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedCertification.UpdateList")
            If cacheList Is Nothing Then
                Return Nothing
            End If

            For Each oBusinessObject As API.Generated.CertificationInfo.Certification In oCollection
                Dim oCachedObject = New CachedCertification()
                oCachedObject.AllowWebRegistrationFlag = oBusinessObject.AllowWebRegistrationFlag
                oCachedObject.ApplicationProcessFlag = oBusinessObject.ApplicationProcessFlag
                oCachedObject.CategoryCode = oBusinessObject.CategoryCode
                oCachedObject.CertificationCode = oBusinessObject.CertificationCode
                oCachedObject.CertificationTypeCode = oBusinessObject.CertificationTypeCode
                oCachedObject.CompletionOptionCode = oBusinessObject.CompletionOptionCode
                oCachedObject.CompletionOptionMonths = oBusinessObject.CompletionOptionMonths
                oCachedObject.CreateRecertProgramFlag = oBusinessObject.CreateRecertProgramFlag
                oCachedObject.Credential = oBusinessObject.Credential
                oCachedObject.CustomerTypeCode = oBusinessObject.CustomerTypeCode
                oCachedObject.Description = oBusinessObject.Description
                oCachedObject.EffectiveDate = oBusinessObject.EffectiveDate
                oCachedObject.EnrollmentExpirationDate = oBusinessObject.EnrollmentExpirationDate
                oCachedObject.ExpirationCutoffMonthDay = oBusinessObject.ExpirationCutoffMonthDay
                oCachedObject.ExpirationDateMask = oBusinessObject.ExpirationDateMask
                oCachedObject.ExpirationOptionCode = oBusinessObject.ExpirationOptionCode
                oCachedObject.ExpirationOptionDate = oBusinessObject.ExpirationOptionDate
                oCachedObject.ExpirationOptionMonths = oBusinessObject.ExpirationOptionMonths
                oCachedObject.GraceMonths = oBusinessObject.GraceMonths
                oCachedObject.LargeImageFile = oBusinessObject.LargeImageFile
                oCachedObject.MarkCompletionManuallyFlag = oBusinessObject.MarkCompletionManuallyFlag
                oCachedObject.MembersOnlyFlag = oBusinessObject.MembersOnlyFlag
                oCachedObject.MinimumGpa = oBusinessObject.MinimumGpa
                oCachedObject.OrganizationId = oBusinessObject.OrganizationId
                oCachedObject.OrganizationUnitId = oBusinessObject.OrganizationUnitId
                oCachedObject.ProductRequiredFlag = oBusinessObject.ProductRequiredFlag
                oCachedObject.RecertificationProgram = oBusinessObject.RecertificationProgram
                oCachedObject.ReplacesCredential = oBusinessObject.ReplacesCredential
                oCachedObject.RequiredParentProduct = oBusinessObject.RequiredParentProduct
                oCachedObject.RequiredProductCode = oBusinessObject.RequiredProductCode
                oCachedObject.SmallImageFile = oBusinessObject.SmallImageFile
                oCachedObject.UpdateCredentialsFlag = oBusinessObject.UpdateCredentialsFlag
                oCachedObject.WebEndDate = oBusinessObject.WebEndDate
                oCachedObject.WebStartDate = oBusinessObject.WebStartDate
                oCachedObject.WebText = oBusinessObject.WebText
                ' Entries are appended in the collection's enumeration order, after anything the
                ' list already held.
                cacheList.Add(oCachedObject)
            Next oBusinessObject

            Return cacheList
        End Function

        ''' <summary>
        ''' Uses double-checked locking. The first Exists check skips the lock once the list is
        ''' cached. The second check, made inside the lock, stops a thread that waited while another
        ''' thread filled the cache from reading all rows again. The list returned is the cached
        ''' instance itself, so changing it changes what every caller sees.
        ''' </summary>
        Public Shared Function GetCachedData(context As API.Core.BusinessContext) As Collections.Generic.List(Of CachedCertification)
            _logger.Debug(context, "Executing CachedCertification.GetCachedData")
            If Not CacheManager.Provider.Exists(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey()) Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey()) Then
                        FillData(context)
                    End If
                End SyncLock
            End If
            Return CacheManager.Provider.GetItem(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey())
        End Function

        ''' <summary>
        ''' Finds the entry with this certification code, organization and unit. It returns Nothing
        ''' if there is no match, and the first one in list order if there are several.
        ''' </summary>
        Public Shared Function GetCachedData(context As API.Core.BusinessContext, certificationcode As String, organizationid As String, organizationunitid As String) As CachedCertification
            _logger.Debug(context, "Executing CachedCertification.GetCachedData")
            ' Here a Nothing result from GetItem, instead of Exists, decides whether to load, and
            ' the list is read again inside the lock after any fill.
            Dim list = CacheManager.Provider.GetItem(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey())
            If list Is Nothing Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey()) Then
                        FillData(context)
                    End If
                    list = CacheManager.Provider.GetItem(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey())
                End SyncLock
            End If
            ' All three comparisons ignore case under the invariant culture. For example,
            ' arguments "cpa", "ORG1" and "unit1" match a stored entry holding "CPA", "org1" and
            ' "UNIT1". String.Equals treats two Nothing values as equal, so a Nothing argument
            ' matches an entry whose field is Nothing.
            Dim objGlobalDataCacheItem As CachedCertification = (From objCachedItem In list
                                    Where String.Equals(objCachedItem.CertificationCode, certificationcode,StringComparison.InvariantCultureIgnoreCase) AndAlso
                                          String.Equals(objCachedItem.OrganizationId, organizationid,StringComparison.InvariantCultureIgnoreCase) AndAlso
                                          String.Equals(objCachedItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase)
                                    ).FirstOrDefault()
            Return objGlobalDataCacheItem
        End Function

        ''' <summary>
        ''' Removes the entry without taking DataFillLock. The next GetCachedData call then reloads
        ''' every row through FillData.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As API.Core.BusinessContext)
            _logger.Debug(context, "Executing CachedCertification.ClearCachedData")
            CacheManager.Provider.RemoveItem(GetCacheKey())
        End Sub

        ''' <summary>
        ''' Does nothing when no list is cached, because the next read will load all rows anyway.
        ''' Otherwise only the rows for this code, organization and unit are read from the source.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As API.Core.BusinessContext, certificationcode As String, organizationid As String, organizationunitid As String)
            _logger.Debug(context, "Entering CachedCertification.RefreshCachedData")
            Dim oCollection As API.Generated.CertificationInfo.Certifications
            Dim cachedData As Collections.Generic.List(Of CachedCertification) = CacheManager.Provider.GetItem(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey())
            If Not (cachedData Is Nothing) Then
                oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.CertificationInfo, "Certifications")
                ' These filters narrow the Fill below to rows carrying these three values.
                oCollection.Filter.Add("CertificationCode", certificationcode)
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
                ' Copies the list before removing anything. A caller still holding the previous
                ' instance from GetCachedData therefore sees no change, and only the new copy is
                ' changed and stored.
                cachedData = New Collections.Generic.List(Of CachedCertification)(cachedData)
                ' Removes every entry matching the three values, ignoring case, before the reread
                ' rows are appended. If the source no longer has the certification, the collection
                ' is empty and the entry simply disappears. Refreshed entries move to the end of
                ' the list, which changes which entry FirstOrDefault picks when there are
                ' duplicates.
                cachedData.RemoveAll(Function(objCachedItem)
                                         Return String.Equals(objCachedItem.CertificationCode, certificationcode, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                String.Equals(objCachedItem.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                String.Equals(objCachedItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase)
                                     End Function)
                cachedData = UpdateList(cachedData, oCollection)
                ' Replaces the cached list under the same key. Later reads get the new copy.
                CacheManager.Provider.AddItem(Of Collections.Generic.List(Of CachedCertification))(GetCacheKey(), cachedData)
            End If
            _logger.Debug(context, "Exiting CachedCertification.RefreshCachedData")
        End Sub

    End Class
End Namespace
