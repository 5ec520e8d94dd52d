' Caches the whole PersonaSecurityApplications collection as one list of copies under a single
' fixed key. GetCachedData loads the list on first use through FillData, which fills the
' collection without filters, copies each row through UpdateList and stores the list. The second
' overload returns one application's row from that list. ClearCachedData drops the list so the
' next read reloads all rows, and RefreshCachedData reloads the rows of one application inside an
' already cached list.
Imports Milerel.API.Core
Imports Milerel.API.Generated.PersonaSecurityInfo

Namespace GlobalDataCacheInfo

	<Serializable()> _
	Public Class CachedPersonaSecurityApplication

		''' <summary>
		''' Guards FillData, so concurrent first reads load the collection only once.
		''' </summary>
		Private Shared ReadOnly DataFillLock As New Object()
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()


''' <summary>
''' Each property holds a value copied from one PersonaSecurityApplication row by UpdateList.
''' </summary>
Public Property ActiveFlag() As Boolean
Public Property AdministrativeFlag() As Boolean
Public Property AdvanceSearchFlag() As Boolean
Public Property AllowUserViewFlag() As Boolean
Public Property Application() As String
Public Property ApplicationDescription() As String
Public Property ApplicationTypeCode() As String
Public Property EnforceSegmentation() As Boolean
Public Property OverrideSecurityFlag() As Boolean
Public Property StandaloneFlag() As Boolean

		''' <summary>
		''' One fixed key, so every caller shares the same list whatever context it passes.
		''' </summary>
		Private Shared Function GetCacheKey() As String
			Return "GlobalDataCacheInfo.CachedPersonaSecurityApplication"
		End Function

		Private Shared Sub FillData(ByVal context As BusinessContext)
			_logger.Debug(context, "Executing CachedPersonaSecurityApplication.FillData")
			' Starts empty, so an empty collection still caches an empty list that later Exists
			' checks find.
			Dim cacheList As List(Of CachedPersonaSecurityApplication) = New List(Of CachedPersonaSecurityApplication)

			Dim oCollection As PersonaSecurityApplications = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityApplications"), PersonaSecurityApplications)
			' No filters are added, so Fill loads every row of the collection.
			oCollection.Fill()
			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
			cacheList = UpdateList(cacheList, oCollection)
			[Global].CacheManager.Provider.AddItem(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey(), cacheList)
			_logger.Debug(context, "Exiting CachedPersonaSecurityApplication.FillData")
		End Sub

		''' <summary>
		''' Appends a snapshot per row to the passed list and returns that same list. A Nothing list
		''' comes back as Nothing with no rows added.
		''' </summary>
		Private Shared Function UpdateList( _
				cacheList As List(Of CachedPersonaSecurityApplication),
				oCollection As PersonaSecurityApplications
			) As List(Of CachedPersonaSecurityApplication)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedPersonaSecurityApplication.UpdateList")
			If cacheList IsNot Nothing Then
				For Each oBusinessObject As PersonaSecurityApplication In oCollection
					Dim oCachedData as CachedPersonaSecurityApplication = new CachedPersonaSecurityApplication
					oCachedData.ActiveFlag = oBusinessObject.ActiveFlag
					oCachedData.AdministrativeFlag = oBusinessObject.AdministrativeFlag
					oCachedData.AdvanceSearchFlag = oBusinessObject.AdvanceSearchFlag
					oCachedData.AllowUserViewFlag = oBusinessObject.AllowUserViewFlag
					oCachedData.Application = oBusinessObject.Application
					oCachedData.ApplicationDescription = oBusinessObject.ApplicationDescription
					oCachedData.ApplicationTypeCode = oBusinessObject.ApplicationTypeCode
					oCachedData.EnforceSegmentation = oBusinessObject.EnforceSegmentation
					oCachedData.OverrideSecurityFlag = oBusinessObject.OverrideSecurityFlag
					oCachedData.StandaloneFlag = oBusinessObject.StandaloneFlag

					cacheList.Add(oCachedData)
				Next
			End If
			Return cacheList
		End Function

		''' <summary>
		''' Double-checked lookup: Exists outside the lock serves hits without locking. The repeat
		''' test inside the lock keeps a thread that waited from loading again.
		''' </summary>
		Public Shared Function GetCachedData( _
				context As BusinessContext
			) As List(Of CachedPersonaSecurityApplication)
			_logger.Debug(context, "Executing CachedPersonaSecurityApplication.GetCachedData")
			If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey())) Then
				SyncLock DataFillLock
					If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey())) Then
						FillData(context)
					End If
				End SyncLock
			End If

			Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey())
		End Function

		''' <summary>
		''' Finds the first row whose Application equals the argument, ignoring case, so "abc"
		''' matches a row stored as "ABC". Returns Nothing when no row matches.
		''' </summary>
		Public Shared Function GetCachedData(context As BusinessContext, application As String) As CachedPersonaSecurityApplication
			_logger.Debug(context, "Executing CachedPersonaSecurityApplication.GetCachedData")
			' A Nothing result from GetItem counts as a miss and leads to the locked fill and a
			' re-read.
			Dim cacheList As List(Of CachedPersonaSecurityApplication) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey())
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey())) Then
						FillData(context)
					End If
					cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey())
				End SyncLock
			End If
			Dim oCachedData As CachedPersonaSecurityApplication = cacheList.FirstOrDefault(Function(mycachedDataItem) _
			String.Equals(mycachedDataItem.Application, application, StringComparison.InvariantCultureIgnoreCase))
			Return oCachedData
		End Function

		''' <summary>
		''' Removes the single list, so the next read reloads every application.
		''' </summary>
		Public Shared Sub ClearCachedData( _
				context As BusinessContext
			)
			_logger.Debug(context, "Executing CachedPersonaSecurityApplication.ClearCachedData")
			[Global].CacheManager.Provider.RemoveItem(GetCacheKey())
		End Sub

		''' <summary>
		''' Acts only when the list is cached; otherwise the next GetCachedData loads everything,
		''' this application included.
		''' </summary>
		Public Shared Sub RefreshCachedData( _
				context As BusinessContext,
				application As String
			)
			_logger.Debug(context, "Entering CachedPersonaSecurityApplication.RefreshCachedData")
			Dim cacheList As list(Of CachedPersonaSecurityApplication)
			cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey())
			If cacheList IsNot Nothing Then
				Dim oCollection As PersonaSecurityApplications = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityApplications"), PersonaSecurityApplications)
				' Restricts the query to the one application before Fill.
				oCollection.Filter.Add("Application", application)
				oCollection.Fill()
				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
				' Copies the cached list so it is not changed in place. After the old rows for
				' this application are removed (ignoring case) and the reloaded ones appended, the
				' copy replaces the cached item. An application that no longer exists in the data
				' store simply drops out.
				cacheList = New List(Of CachedPersonaSecurityApplication)(cacheList)
				cacheList.RemoveAll(Function(mycachedDataItem) _
				String.Equals(mycachedDataItem.Application, application, StringComparison.InvariantCultureIgnoreCase))
				cacheList = UpdateList(cacheList, oCollection)
				[Global].CacheManager.Provider.AddItem(Of List(Of CachedPersonaSecurityApplication))(GetCacheKey(), cacheList)
			End If
			_logger.Debug(context, "Exiting CachedPersonaSecurityApplication.RefreshCachedData")
		End Sub

	End Class

End Namespace
