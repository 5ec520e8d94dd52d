' Caches application product question rows as lists of serializable snapshots, one list per
' product class question id, sorted by SortOrder. GetCachedData checks the cache provider first.
' On a miss it takes a shared lock, checks again, and calls FillData, which reads a filtered
' read-only collection, copies each row through UpdateList and stores the list. The second
' GetCachedData overload finds one entry in that list by application product question id.
' RefreshCachedData rebuilds one entry inside a list that is already cached, and ClearCachedData
' drops the whole list so the next read refills it; neither takes the lock.
Option Explicit On

Imports Milerel.Logging.LogManager
Imports Milerel.Logging
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.API.Generated.ApplicationInfo
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo
	''' <summary>
	''' This class is both the cached row snapshot and the static cache access point, keyed by
	''' DRATATIXProductClassQuestionId. It is serializable so the cache provider can store lists of it.
	''' </summary>
	<System.Serializable()> Public Class CachedDRATATIXApplicationProductQuestion
		''' <summary>
		''' Each property mirrors the same-named property of an ApplicationProductQuestion row and
		''' is set only in UpdateList, so a property added here must also be copied there.
		''' </summary>
		Public Property ActiveFlag As Boolean
		Public Property AllowMultipleAnswersFlag As Boolean
		Public Property AnswerRequiredFlag As Boolean
		Public Property AnswerTypeCode As String
		Public Property AnswerValidationCode As String
		Public Property ApplicationProductQuestionId As Long
		Public Property ApplicationQuestionCode As String
		Public Property ApplicationQuestionId As Long
		Public Property DRATATIXAnswerRequiredMILEREL360Flag As Boolean
		Public Property DRATATIXMaxTextLength As Integer
		Public Property DefaultAnswerSubcode As String
		Public Property EndDate As Date
		Public Property PresentationCode As String
		Public Property ProductId As Long
		Public Property QuestionCategoryCode As String
		Public Property QuestionText As String
		Public Property RateStructure As String
		Public Property SortOrder As Long
		Public Property StartDate As Date
		Public Property Subsystem As String
		Public Property DRATATIXProductClassQuestionId As Long

		''' <summary>
		''' One lock object serves every id, so fills for different product class question ids also
		''' wait on each other.
		''' </summary>
		Private Shared ReadOnly DataFillLock As Object = New Object
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		Private Shared Function GetCacheKey(cmtyproductclassquestionid As Long) As String
			' There is one cache entry per product class question, e.g. ID 42 gives
			' "GlobalDataCacheInfo.CachedDRATATIXApplicationProductQuestion.42".
			Return String.Format("GlobalDataCacheInfo.CachedDRATATIXApplicationProductQuestion.{0}", cmtyproductclassquestionid)
		End Function

		''' <summary>
		''' Both callers hold DataFillLock when calling this. The list is stored even when the query
		''' returns no rows, so an id with no rows is cached as an empty list and is not queried
		''' again until it is cleared or refreshed.
		''' </summary>
		Private Shared Sub FillData(context As BusinessContext, cmtyproductclassquestionid As Long)
			_logger.Debug(context, "Executing CachedDRATATIXApplicationProductQuestion.FillData")
			Dim oCollection As ApplicationProductQuestions
			Dim cacheList As New System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion)

			oCollection = CType(GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationProductQuestions"), ApplicationProductQuestions)
			' Only rows for the requested product class question id are loaded, which keeps each
			' cache entry limited to its own key.
			oCollection.Filter.Add("DRATATIXProductClassQuestionId", cmtyproductclassquestionid)
			oCollection.Fill()
			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
			' cacheList was just created and so is never Nothing here, which means UpdateList
			' always copies and sorts the rows.
			cacheList = UpdateList(cacheList, oCollection)

			CacheManager.Provider.AddItem(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid), cacheList)
			_logger.Debug(context, "Exiting CachedDRATATIXApplicationProductQuestion.FillData")
		End Sub

		''' <summary>
		''' Appends one new snapshot per row of oCollection to cacheList and then returns a new list
		''' ordered by SortOrder. The returned list is a different instance from the one passed in.
		''' If cacheList is Nothing, it is returned unchanged and no rows are copied.
		''' </summary>
		Private Shared Function UpdateList(cacheList As List(Of CachedDRATATIXApplicationProductQuestion), ByVal oCollection As ApplicationProductQuestions) As List(Of CachedDRATATIXApplicationProductQuestion)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedDRATATIXApplicationProductQuestion.UpdateList")
			Dim cachedItem As CachedDRATATIXApplicationProductQuestion

			If cacheList IsNot Nothing Then
				For Each item As ApplicationProductQuestion In oCollection
					cachedItem = New CachedDRATATIXApplicationProductQuestion
					cachedItem.ActiveFlag = item.ActiveFlag
					cachedItem.AllowMultipleAnswersFlag = item.AllowMultipleAnswersFlag
					cachedItem.AnswerRequiredFlag = item.AnswerRequiredFlag
					cachedItem.AnswerTypeCode = item.AnswerTypeCode
					cachedItem.AnswerValidationCode = item.AnswerValidationCode
					cachedItem.ApplicationProductQuestionId = item.ApplicationProductQuestionId
					cachedItem.ApplicationQuestionCode = item.ApplicationQuestionCode
					cachedItem.ApplicationQuestionId = item.ApplicationQuestionId
					cachedItem.DRATATIXAnswerRequiredMILEREL360Flag = item.DRATATIXAnswerRequiredMILEREL360Flag
					cachedItem.DRATATIXMaxTextLength = item.DRATATIXMaxTextLength
					cachedItem.DefaultAnswerSubcode = item.DefaultAnswerSubcode
					cachedItem.EndDate = item.EndDate
					cachedItem.PresentationCode = item.PresentationCode
					cachedItem.ProductId = item.ProductId
					cachedItem.QuestionCategoryCode = item.QuestionCategoryCode
					cachedItem.QuestionText = item.QuestionText
					cachedItem.RateStructure = item.RateStructure
					cachedItem.SortOrder = item.SortOrder
					cachedItem.StartDate = item.StartDate
					cachedItem.Subsystem = item.Subsystem
					cachedItem.DRATATIXProductClassQuestionId = item.DRATATIXProductClassQuestionId
					cacheList.Add(cachedItem)
				Next
				' OrderBy is a stable sort, so entries with equal SortOrder keep their existing
				' order, with earlier entries before newly appended ones. For example, cached
				' entries sorted 1 and 3 plus a new row sorted 2 give 1, 2, 3.
				cacheList = cacheList.OrderBy(Function(c) c.SortOrder).ToList()
			End If

			Return cacheList
		End Function

		''' <summary>
		''' The first Exists check skips the lock when the entry is already cached. The second check
		''' inside the lock stops a thread that was waiting from filling the same key again after
		''' another thread has already filled it.
		''' </summary>
		Public Shared Function GetCachedData(context As BusinessContext, cmtyproductclassquestionid As Long) As System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion)
			_logger.Debug(context, "Executing CachedDRATATIXApplicationProductQuestion.GetCachedData")
			If Not CacheManager.Provider.Exists(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid)) Then
				SyncLock DataFillLock
					If Not CacheManager.Provider.Exists(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid)) Then
						FillData(context, cmtyproductclassquestionid)
					End If
				End SyncLock
			End If
			Return CacheManager.Provider.GetItem(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid))
		End Function
		''' <summary>
		''' On a miss this overload tests GetItem for Nothing rather than calling Exists, then fills
		''' the list and reads it again while still holding the lock. It returns Nothing when no
		''' entry matches.
		''' </summary>
		Public Shared Function GetCachedData(context As BusinessContext, cmtyproductclassquestionid As Long, applicationproductquestionid As Long) As CachedDRATATIXApplicationProductQuestion
			Dim cacheList As System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion)
			Dim cachedItem As CachedDRATATIXApplicationProductQuestion

			_logger.Debug(context, "Executing CachedDRATATIXApplicationProductQuestion.GetCachedData")
			cacheList = CacheManager.Provider.GetItem(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid))
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If Not CacheManager.Provider.Exists(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid)) Then
						FillData(context, cmtyproductclassquestionid)
					End If
					cacheList = CacheManager.Provider.GetItem(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid))
				End SyncLock
			End If
			' Both ids are Long values turned into digit strings, so the case-insensitive string
			' comparison matches exactly when the numbers are equal.
			cachedItem = cacheList.FirstOrDefault(Function(f) String.Equals(CStr(f.ApplicationProductQuestionId), CStr(applicationproductquestionid), StringComparison.InvariantCultureIgnoreCase))
			Return cachedItem
		End Function

		''' <summary>
		''' Removing the entry makes the next GetCachedData call for this id rebuild the list from
		''' the collection.
		''' </summary>
		Public Shared Sub ClearCachedData(context As BusinessContext, cmtyproductclassquestionid As Long)
			_logger.Debug(context, "Executing CachedDRATATIXApplicationProductQuestion.ClearCachedData")
			CacheManager.Provider.RemoveItem(GetCacheKey(cmtyproductclassquestionid))
		End Sub

		''' <summary>
		''' Does nothing when this id has no cached list, because a later GetCachedData call will
		''' load fresh rows anyway.
		''' </summary>
		Public Shared Sub RefreshCachedData(context As BusinessContext, cmtyproductclassquestionid As Long, applicationproductquestionid As Long)
			_logger.Debug(context, "Entering CachedDRATATIXApplicationProductQuestion.RefreshCachedData")
			Dim oCollection As ApplicationProductQuestions
			Dim cacheList As System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion)

			cacheList = CacheManager.Provider.GetItem(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid))
			If cacheList IsNot Nothing Then
				oCollection = CType(GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationProductQuestions"), ApplicationProductQuestions)
				' The reload filters only on ApplicationProductQuestionId, so every row it returns
				' is added to this key's list whatever its DRATATIXProductClassQuestionId is. If
				' no row is found, the entry is simply removed.
				oCollection.Filter.Add("ApplicationProductQuestionId", CStr(applicationproductquestionid))
				oCollection.Fill()
				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

				' RemoveAll works on a copy, so the list object returned by GetItem is not changed
				' in place. The rebuilt list replaces it through AddItem.
				cacheList = New System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion)(cacheList)
				' For example, refreshing id 7 in a list holding ids 5, 7 and 9 leaves 5 and 9.
				' UpdateList then adds the reloaded row for 7 and sorts the list again by
				' SortOrder.
				cacheList.RemoveAll(Function(c) String.Equals(CStr(c.ApplicationProductQuestionId), CStr(applicationproductquestionid), StringComparison.InvariantCultureIgnoreCase))

				cacheList = UpdateList(cacheList, oCollection)
				CacheManager.Provider.AddItem(Of System.Collections.Generic.List(Of CachedDRATATIXApplicationProductQuestion))(GetCacheKey(cmtyproductclassquestionid), cacheList)
			End If

			_logger.Debug(context, "Exiting CachedDRATATIXApplicationProductQuestion.RefreshCachedData")
		End Sub

	End Class
End Namespace
