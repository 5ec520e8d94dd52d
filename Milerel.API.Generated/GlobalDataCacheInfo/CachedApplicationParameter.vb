' Caches every ApplicationParameters row as a flat list under one fixed key and turns stored
' parameter text into typed values. GetCachedData loads the full collection once through FillData
' under a shared lock, then searches the list by subsystem and parameter name. GetParameterValue
' builds on that keyed lookup and converts the string value, mapping yes-like text when the result
' type is Boolean. RefreshCachedData reloads one subsystem and name pair into a new list.
' ClearCachedData drops the entry so the next read reloads everything.
Option Strict On
Imports Milerel.API.Core
Imports Milerel.Common.Core

Namespace GlobalDataCacheInfo

	<Serializable()>
	Public Class CachedApplicationParameter
		''' <summary>
		''' Makes first loads from both GetCachedData overloads run one at a time. RefreshCachedData
		''' and ClearCachedData do not take this lock.
		''' </summary>
		Private Shared ReadOnly DataFillLock As New Object
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Property ParameterName As String
		Public Property ParameterValue As String
		Public Property Subsystem As String

		Private Shared Function GetCacheKey() As String
			Return "GlobalDataCacheInfo.CachedApplicationParameter"
		End Function

		Private Shared Sub FillData (context As BusinessContext)
			_logger.Debug(context, "Executing CachedApplicationParameter.FillData")

			Dim oCollection As Milerel.API.Generated.ApplicationInfo.ApplicationParameters
			Dim cacheList As New List (Of CachedApplicationParameter)

			oCollection = CType(context.GetCollectionReadOnly(TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationParameters"), Milerel.API.Generated.ApplicationInfo.ApplicationParameters)
			oCollection.Fill()

			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

			cacheList = UpdateList(cacheList, oCollection)

			[Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationParameter))(GetCacheKey, cacheList)
			_logger.Debug(context, "Exiting CachedApplicationParameter.FillData")
		End Sub

		''' <summary>
		''' Appends a copy of each parameter's three fields to the given list and returns that same
		''' list. A Nothing list comes back as Nothing without the collection being read.
		''' </summary>
		Private Shared Function UpdateList (cacheList As List (Of CachedApplicationParameter), oCollection As Milerel.API.Generated.ApplicationInfo.ApplicationParameters) As List (Of CachedApplicationParameter)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationParameter.UpdateList")

			If cacheList IsNot Nothing Then
				For Each oApplicationParameter As Milerel.API.Generated.ApplicationInfo.ApplicationParameter In oCollection
					Dim cacheItem As New CachedApplicationParameter

					cacheItem.ParameterName = oApplicationParameter.ParameterName
					cacheItem.ParameterValue = oApplicationParameter.ParameterValue
					cacheItem.Subsystem = oApplicationParameter.Subsystem

					cacheList.Add(cacheItem)
				Next
			End If

			Return cacheList
		End Function

		Public Shared Function GetCachedData (context As BusinessContext) As List (Of CachedApplicationParameter)
			_logger.Debug(context, "Executing CachedApplicationParameter.GetCachedData")

			If [Global].CacheManager.Provider.Exists(Of List (Of CachedApplicationParameter))(GetCacheKey) = False Then
				SyncLock DataFillLock
					' The second Exists test inside the lock keeps threads that queued behind the
					' first loader from loading the collection again.
					If [Global].CacheManager.Provider.Exists(Of List (Of CachedApplicationParameter))(GetCacheKey) = False Then
						FillData(context)
					End If
				End SyncLock
			End If

			Return [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationParameter))(GetCacheKey)
		End Function

		''' <summary>
		''' Matches subsystem and name ignoring case, so "sub1" with "Name1" finds a row stored as
		''' "SUB1" with "name1". It returns the first match, or Nothing if there is none.
		''' </summary>
		Public Shared Function GetCachedData (context As BusinessContext, subsystem As String, parametername As String) As CachedApplicationParameter
			Dim cacheItem As CachedApplicationParameter
			_logger.Debug(context, "Executing CachedApplicationParameter.GetCachedData")

			Dim cacheList As List (Of CachedApplicationParameter) = [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationParameter))(GetCacheKey)
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If [Global].CacheManager.Provider.Exists(Of List (Of CachedApplicationParameter))(GetCacheKey) = False Then
						FillData(context)
					End If
					cacheList = [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationParameter))(GetCacheKey)
				End SyncLock
			End If

			cacheItem = cacheList.FirstOrDefault (Function (f) String.Equals(f.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase))

			Return cacheItem
		End Function

		''' <summary>
		''' Builds its own new BusinessContext instead of taking one from the caller. A missing
		''' parameter yields the default of T, for example 0 for Integer or False for Boolean.
		''' </summary>
		Public Shared Function GetParameterValue(Of T) (subsystem As String, parametername As String) As T
			Dim cachedParameter As CachedApplicationParameter
			Dim parameterValue As T = Nothing
			cachedParameter = CachedApplicationParameter.GetCachedData(New BusinessContext, subsystem, parametername)

			If cachedParameter IsNot Nothing Then
				Dim paramValue As String = cachedParameter.ParameterValue

				' Only a T whose type name is exactly Boolean gets this mapping. "y", "Yes", "t"
				' or "TRUE" in any case become True, and any other text, including "N" or Nothing,
				' becomes False.
				If GetType (T).Name = "Boolean" Then
					If string.Equals(paramValue, "Y", StringComparison.InvariantCultureIgnoreCase) = True OrElse
							string.Equals(paramValue, "YES", StringComparison.InvariantCultureIgnoreCase) = True OrElse
							string.Equals(paramValue, "T", StringComparison.InvariantCultureIgnoreCase) = True OrElse
							string.Equals(paramValue, "True", StringComparison.InvariantCultureIgnoreCase) = True Then
						paramValue = "True"
					Else
						paramValue = "False"
					End If
				End If

				' Other types rely on Convert.ChangeType, so "25" becomes 25 for an Integer T.
				' Text that cannot be converted to T throws here instead of returning a default.
				parameterValue = CType(Convert.ChangeType(paramValue, GetType (T)), T)
			End If

			Return parameterValue
		End Function

		Public Shared Sub ClearCachedData (context As BusinessContext)
			_logger.Debug(context, "Executing CachedApplicationParameter.ClearCachedData")
			[Global].CacheManager.Provider.RemoveItem(GetCacheKey)
		End Sub

		''' <summary>
		''' Does nothing when no list is cached, leaving the full load to the next read. Otherwise
		''' it fetches only the rows matching both filters, removes the old rows for that pair
		''' ignoring case, and appends the fresh ones. A parameter that no longer exists therefore
		''' drops out of the cache.
		''' </summary>
		Public Shared Sub RefreshCachedData (context As BusinessContext, subsystem As String, parametername As String)
			Dim cacheList As List (Of CachedApplicationParameter)
			_logger.Debug(context, "Entering CachedApplicationParameter.RefreshCachedData")

			cacheList = [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationParameter))(GetCacheKey)

			If cacheList IsNot Nothing Then
				Dim oCollection As Milerel.API.Generated.ApplicationInfo.ApplicationParameters
				oCollection = CType(context.GetCollectionReadOnly(TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationParameters"), Milerel.API.Generated.ApplicationInfo.ApplicationParameters)

				oCollection.Filter.Add("Subsystem", subsystem)
				oCollection.Filter.Add("ParameterName", parametername)
				oCollection.Fill()

				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

				' The list already in the cache stays unchanged until AddItem stores this new copy
				' in its place.
				cacheList = New List (Of CachedApplicationParameter)(cacheList)
				cacheList.RemoveAll(Function (f) String.Equals(f.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase))
				cacheList = UpdateList(cacheList, oCollection)

				[Global].CacheManager.Provider.AddItem(Of List (Of CachedApplicationParameter))(GetCacheKey, cacheList)
			End If

			_logger.Debug(context, "Exiting CachedApplicationParameter.RefreshCachedData")
		End Sub

	End Class

End Namespace
