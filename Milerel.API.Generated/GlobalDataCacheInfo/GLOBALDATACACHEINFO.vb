' Two classes each keep one process-wide list of rows in the shared cache provider, stored under a
' fixed string key and copied from business-object collections into plain serializable instances.
' The first lookup builds the list. It does this through a double-checked lock around FillData,
' which fills the collection, copies each row via UpdateList and stores the result. Keyed lookups
' scan the cached list case-insensitively, and the parameter lookup falls back to rows whose
' organization and unit are "STARTUP". RefreshCachedData swaps only the matching entries in a copy
' of the list and stores it again, doing nothing when no list is cached. ClearCachedData drops the
' key so the next lookup reloads everything.
Imports Milerel.API.Core
Imports Milerel.API.Generated.ApplicationInfo
Imports Milerel.Logging


Namespace GlobalDataCacheInfo
    ''' <summary>
    ''' Each instance is a detached copy of one parameter detail row, holding only simple string and
    ''' Boolean values; the shared members manage the list of these instances kept in the cache.
    ''' </summary>
    <Serializable()>
    Public Class CachedApplicationInterfaceParameterDetail
        ''' <summary>
        ''' One lock shared by both GetCachedData overloads, so concurrent first callers run
        ''' FillData only once per key; ClearCachedData and RefreshCachedData do not take it.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Every member reads and writes through this key, so changing it leaves any list already
        ''' stored under the old key unreachable.
        ''' </summary>
        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail"
        End Function
        ''' <summary>
        ''' Loads all rows with no filter and overwrites whatever is stored under the key; the
        ''' lookups call it only while holding DataFillLock.
        ''' </summary>
        Private Shared Sub FillData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationInterfaceParameterDetail.FillData")
            Dim lstCached As New List(Of CachedApplicationInterfaceParameterDetail)()
            Dim oCollection As ApplicationInterfaceParameterDetails
            oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationInterfaceParameterDetails")
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' UpdateList appends into the new empty list and hands back the same list, so the
            ' stored list holds exactly one entry per filled row, in fill order.
            lstCached = UpdateList(lstCached, oCollection)
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey(), lstCached)
            _logger.Debug(context, "Exiting CachedApplicationInterfaceParameterDetail.FillData")
        End Sub
        ''' <summary>
        ''' Appends one new cached copy per collection item and returns the list passed in; a
        ''' Nothing list is returned unchanged without reading the collection, though oCollection
        ''' must still be non-null for the logging call.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedApplicationInterfaceParameterDetail), oCollection As ApplicationInterfaceParameterDetails) As List(Of CachedApplicationInterfaceParameterDetail)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationInterfaceParameterDetail.UpdateList")
            If cacheList IsNot Nothing Then
                Dim oCached As CachedApplicationInterfaceParameterDetail
                For Each oItem As ApplicationInterfaceParameterDetail In oCollection
                    oCached = New CachedApplicationInterfaceParameterDetail()
                    oCached.DisplaySequence = oItem.DisplaySequence
                    oCached.EncryptedFlag = oItem.EncryptedFlag
                    oCached.InterfaceExt = oItem.InterfaceExt
                    oCached.InterfaceName = oItem.InterfaceName
                    oCached.OrganizationId = oItem.OrganizationId
                    oCached.OrganizationUnitId = oItem.OrganizationUnitId
                    oCached.ParameterName = oItem.ParameterName
                    oCached.ParameterValue = oItem.ParameterValue
                    oCached.RecordType = oItem.RecordType
                    oCached.RequiredFlag = oItem.RequiredFlag

                    cacheList.Add(oCached)
                Next
            End If
            Return cacheList
        End Function
        ''' <summary>
        ''' The unlocked Exists check skips the lock once the list is cached, and the second check
        ''' inside the lock stops a thread that waited from reloading a list another thread just
        ''' stored.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationInterfaceParameterDetail)
            _logger.Debug(context, "Executing CachedApplicationInterfaceParameterDetail.GetCachedData")
            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey()) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey()) Then
                        FillData(context)
                    End If
                End SyncLock
            End If
            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey())
        End Function
        ''' <summary>
        ''' Finds one parameter by six fields. For example, with "ORG1"/"UNIT1" and no row for that
        ''' pair, it retries with "STARTUP"/"STARTUP" and the same interface, record type, extension
        ''' and parameter name. It returns Nothing if neither search matches.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, interfacename As String, recordtype As String, interfaceext As String, parametername As String) As CachedApplicationInterfaceParameterDetail
            _logger.Debug(context, "Executing CachedApplicationInterfaceParameterDetail.GetCachedData")
            ' A Nothing result from GetItem serves as the miss signal, so a cache hit costs a
            ' single provider read instead of Exists plus GetItem.
            Dim cacheList As List(Of CachedApplicationInterfaceParameterDetail) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey())
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey()) Then
                        FillData(context)
                    End If
                    ' Reads again inside the lock so a thread that waited gets the list that
                    ' another thread stored, not its earlier Nothing.
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey())
                End SyncLock
            End If
            ' All six comparisons use InvariantCultureIgnoreCase, so "org1" matches "ORG1";
            ' String.Equals treats two Nothing values as equal, so a Nothing argument matches only
            ' rows whose field is also Nothing. If keys are duplicated, the first entry in list
            ' order wins.
            Dim foundObject = cacheList.FirstOrDefault(Function(f) String.Equals(f.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.InterfaceName, interfacename, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.RecordType, recordtype, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.InterfaceExt, interfaceext, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase))
            If foundObject Is Nothing Then
                ' The fallback replaces only the organization and unit with the literal "STARTUP";
                ' the other four values must still match exactly, ignoring case.
                foundObject = cacheList.FirstOrDefault(Function(f) String.Equals(f.OrganizationId, "STARTUP", StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.OrganizationUnitId, "STARTUP", StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.InterfaceName, interfacename, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.RecordType, recordtype, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.InterfaceExt, interfaceext, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase))
            End If
            Return foundObject
        End Function
        ''' <summary>
        ''' Removing the key makes the next GetCachedData call run FillData again with a full
        ''' reload.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationInterfaceParameterDetail.ClearCachedData")
            [Global].CacheManager.Provider.RemoveItem(GetCacheKey())
        End Sub

        ''' <summary>
        ''' Refreshes only the entries matching the six values, and only when a list is already
        ''' cached; with no list it loads nothing and leaves the full load to the next lookup.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, interfacename As String, recordtype As String, interfaceext As String, parametername As String)
            _logger.Debug(context, "Entering CachedApplicationInterfaceParameterDetail.RefreshCachedData")
            Dim oCollection As ApplicationInterfaceParameterDetails
            Dim cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey())
            If cacheList IsNot Nothing Then
                oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationInterfaceParameterDetails")
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                oCollection.Filter.Add("InterfaceName", interfacename)
                oCollection.Filter.Add("RecordType", recordtype)
                oCollection.Filter.Add("InterfaceExt", interfaceext)
                oCollection.Filter.Add("ParameterName", parametername)
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
                ' Edits a new copy instead of the list read from the cache, then stores the copy
                ' under the same key with AddItem.
                cacheList = New List(Of CachedApplicationInterfaceParameterDetail)(cacheList)
                ' Removes every cached entry matching all six values and then appends whatever was
                ' just read. With 10 cached rows, 1 match and 1 row read back, the list still has
                ' 10 rows, with the fresh one moved to the end. If the source row is gone, the
                ' entry simply disappears.
                cacheList.RemoveAll(Function(o) String.Equals(o.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(o.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(o.InterfaceName, interfacename, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(o.RecordType, recordtype, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(o.InterfaceExt, interfaceext, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(o.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase))
                cacheList = UpdateList(cacheList, oCollection)
                [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationInterfaceParameterDetail))(GetCacheKey(), cacheList)
            End If
            _logger.Debug(context, "Exiting CachedApplicationInterfaceParameterDetail.RefreshCachedData")
        End Sub
        ''' <summary>
        ''' UpdateList copies these properties field by field, so a property added here stays empty
        ''' in the cache until a matching copy line is added there.
        ''' </summary>
        Public Property DisplaySequence As String
        Public Property EncryptedFlag As Boolean
        Public Property InterfaceExt As String
        Public Property InterfaceName As String
        Public Property OrganizationId As String
        Public Property OrganizationUnitId As String
        Public Property ParameterName As String
        Public Property ParameterValue As String
        Public Property RecordType As String
        Public Property RequiredFlag As Boolean
    End Class
    ''' <summary>
    ''' Caches active application languages only, sorted by LanguageName; otherwise it follows the
    ''' same load, lookup, clear and refresh pattern as the parameter detail class.
    ''' </summary>
    <Serializable()>
    Public Class CachedApplicationLanguage
        Private Shared ReadOnly DataFillLock As New Object()
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedApplicationLanguage"
        End Function
        Private Shared Sub FillData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationLanguage.FillData")
            Dim lstCached As New List(Of CachedApplicationLanguage)()
            Dim oCollection As ApplicationLanguages
            oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationLanguages")
            ' Only rows whose ActiveFlag equals "Y" are loaded, so lookups never return an
            ' inactive language.
            oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.IsEqualTo, "Y")
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            lstCached = UpdateList(lstCached, oCollection)
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationLanguage))(GetCacheKey(), lstCached)
            _logger.Debug(context, "Exiting CachedApplicationLanguage.FillData")
        End Sub
        ''' <summary>
        ''' Unlike the parameter version, this re-sorts the whole list after appending and returns a
        ''' new list built by ToList, not the one passed in, so callers must use the return value.
        ''' For example, refreshing "French" appends it after "Spanish", and the sort moves it back
        ''' ahead. OrderBy is stable, and Nothing names sort first.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedApplicationLanguage), oCollection As ApplicationLanguages) As List(Of CachedApplicationLanguage)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationLanguage.UpdateList")
            If cacheList IsNot Nothing Then
                Dim oCached As CachedApplicationLanguage
                For Each oItem As ApplicationLanguage In oCollection
                    oCached = New CachedApplicationLanguage()
                    oCached.ActiveFlag = oItem.ActiveFlag
                    oCached.Language = oItem.Language
                    oCached.LanguageName = oItem.LanguageName

                    cacheList.Add(oCached)
                Next
                cacheList = cacheList.OrderBy(Function(c) c.LanguageName).ToList()

            End If
            Return cacheList
        End Function
        Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationLanguage)
            _logger.Debug(context, "Executing CachedApplicationLanguage.GetCachedData")
            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationLanguage))(GetCacheKey()) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationLanguage))(GetCacheKey()) Then
                        FillData(context)
                    End If
                End SyncLock
            End If
            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationLanguage))(GetCacheKey())
        End Function
        ''' <summary>
        ''' Matches the language code ignoring case and returns Nothing when no cached entry has
        ''' that code, including languages excluded as inactive.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext, language As String) As CachedApplicationLanguage
            _logger.Debug(context, "Executing CachedApplicationLanguage.GetCachedData")
            Dim cacheList As List(Of CachedApplicationLanguage) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationLanguage))(GetCacheKey())
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationLanguage))(GetCacheKey()) Then
                        FillData(context)
                    End If
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationLanguage))(GetCacheKey())
                End SyncLock
            End If
            ' Like the parameter lookup, a Nothing argument matches only an entry whose Language
            ' is also Nothing.
            Return cacheList.FirstOrDefault(Function(f) String.Equals(f.Language, language, StringComparison.InvariantCultureIgnoreCase))
        End Function
        Public Shared Sub ClearCachedData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationLanguage.ClearCachedData")
            [Global].CacheManager.Provider.RemoveItem(GetCacheKey())
        End Sub

        ''' <summary>
        ''' If the language is now inactive, the ActiveFlag filter returns no rows, so RemoveAll
        ''' drops the entry and nothing replaces it; an existing list is required, as in the
        ''' parameter refresh.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As BusinessContext, language As String)
            _logger.Debug(context, "Entering CachedApplicationLanguage.RefreshCachedData")
            Dim oCollection As ApplicationLanguages
            Dim cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationLanguage))(GetCacheKey())
            If cacheList IsNot Nothing Then
                oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationLanguages")
                oCollection.Filter.Add("Language", language)
                oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.IsEqualTo, "Y")
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
                cacheList = New List(Of CachedApplicationLanguage)(cacheList)
                ' Removal compares only Language, so every cached entry for that code is replaced
                ' by the rows just read.
                cacheList.RemoveAll(Function(o) String.Equals(o.Language, language, StringComparison.InvariantCultureIgnoreCase))
                cacheList = UpdateList(cacheList, oCollection)
                [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationLanguage))(GetCacheKey(), cacheList)
            End If
            _logger.Debug(context, "Exiting CachedApplicationLanguage.RefreshCachedData")
        End Sub
        ''' <summary>
        ''' UpdateList copies these three properties one by one, so any new property also needs a
        ''' copy line there.
        ''' </summary>
        Public Property ActiveFlag As Boolean
        Public Property Language As String
        Public Property LanguageName As String
    End Class
End Namespace
