' Loads and rebuilds a collection of business objects from data rows. Prefetch property names are
' read from an optional XML file in the application base directory and stored as fill-control
' items. Those items become extra select requests, and their results are merged into the shared
' dataset after bookkeeping columns are added. The SQL clause helpers build a select statement
' with an optional row limit, a filter and ordering, with OFFSET/FETCH paging when enabled.
' FillList and SynchronizeList turn rows into item objects under _syncObject, matching items by a
' string made from the primary-key values.
#Region " Imports "

Imports System.ComponentModel
Imports System.Reflection
Imports System.Xml
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports Microsoft.CSharp
Imports TIMSS.Interfaces
Imports TIMSS.SqlObjects
Imports TIMSS.Common
Imports TIMSS.Enumerations
Imports TIMSS.Shared
Imports TIMSS.Exceptions
Imports TIMSS.Diagnostics
Imports TIMSS.Diagnostics.DiagnosticsServices
Imports TIMSS.Client.Implementation
Imports TIMSS.Client.Interfaces
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.DataServices.Common
Imports Milerel.CacheStore.Proxy
Imports Milerel.API.Core.Validation
Imports System.Text
Imports System.IO
Imports System.Web


#End Region


Namespace API.Core
	Partial Public MustInherit Class BusinessObjectCollection
		Inherits List(Of BusinessObject)
		Implements System.ComponentModel.ITypedList, System.Xml.Serialization.IXmlSerializable, System.Runtime.Serialization.ISerializable, IDisposable


#Region " Private Constants"

#End Region

#Region " Declarations "

#Region " Data Control "

		' List references

		' Object references

#End Region

#Region " Synchronization "

#End Region

#Region " Sorting	"

		'Validation

#End Region

#End Region

#Region " Members "

#Region " Database Schema "

#End Region

#Region " Database Objects "

#End Region

#Region " Business Object Criteria "

#End Region

#Region " Business Object Control "

#End Region

#End Region

#Region "IsValid"
		''' <summary>
		''' Passes ValidationIssues.Assert a condition that holds only when at least one row came
		''' back and the count equals the configured maximum. With a maximum of 500, fetching 500
		''' rows meets it, while 499 or 0 rows do not. A maximum of 0 can never match, because
		''' RowsFetched must also be positive.
		''' </summary>
		Private Sub CheckMaxRows(ByVal RowsFetched As Integer)
			Dim MaxRowSize As Integer = 0

			'Check property value for my maximum row size.
			MaxRowSize = CachedApplicationParameter.GetParameterValue(Of Integer)("APP", "DEFAULT_MAX_QUERY_SIZE")

			Me.ValidationIssues.Assert((RowsFetched > 0 AndAlso RowsFetched = MaxRowSize), New MaximumRowsFetchedInfo(Me))
		End Sub
#End Region

#Region " Add Other Columns "
		''' <summary>
		''' The table must already exist in oDataset; if it does not, tbl is Nothing and the first
		''' member access throws. Upper-casing the columns of tables whose name contains "_VW" in
		''' any case lets GetKey find them, since it looks columns up by upper-cased name. Columns
		''' that start with an underscore are left alone.
		''' </summary>
		Private Function AddNewColumn(ByVal oDataset As DataSet, ByVal strTableName As String) As DataTable

			Dim tbl As DataTable = oDataset.Tables(strTableName)
			Dim col As DataColumn

			'Change the column name to Uppercase.
			If tbl.TableName.ToUpper.Contains("_VW") Then

				For Each coll As DataColumn In tbl.Columns
					If Not coll.ColumnName.StartsWith("_") Then coll.ColumnName = coll.ColumnName.ToUpper

				Next

			End If

			' The three bookkeeping columns are added only when missing, so calling this again on
			' the same table does nothing.
			If Not tbl.Columns.Contains("_ObjectState") Then
				col = New DataColumn("_ObjectState", GetType(Integer))
				col.AllowDBNull = True
				col.DefaultValue = ObjectState.Unchanged
				tbl.Columns.Add(col)
			End If

			If Not tbl.Columns.Contains("_GUID") Then
				col = New DataColumn("_GUID", GetType(String))
				col.AllowDBNull = True
				col.DefaultValue = String.Empty
				tbl.Columns.Add(col)
			End If

			If Not tbl.Columns.Contains("_HasTemporaryKey") Then
				col = New DataColumn("_HasTemporaryKey", GetType(Boolean))
				col.AllowDBNull = True
				col.DefaultValue = False
				tbl.Columns.Add(col)
			End If

			' Commits any pending row changes in the table, so its rows enter the later merge as
			' Unchanged.
			tbl.AcceptChanges()
			Return tbl

		End Function
#End Region

#Region " Prefetch Properties "

		''' <summary>
		''' Setting this property reads the prefetch file right away; it has no getter.
		''' </summary>
		Public WriteOnly Property PrefetchRequestsElementName As String
			Set(value As String)
				LoadPrefetchRequests(value)
			End Set
		End Property

		''' <summary>
		''' A missing file does nothing. Any exception during load or parse is logged with the
		''' file-name constant and swallowed, so prefetch setup never stops the caller.
		''' </summary>
		Protected Sub LoadPrefetchRequests(ElementName As String)
			Dim oXmlDocument As XmlDocument = Nothing
			Dim oFileStream As FileStream = Nothing

			Try

				oXmlDocument = New XmlDocument
				If File.Exists(Me.PrefetchFileName) Then

					oFileStream = New FileStream(PrefetchFileName, FileMode.Open, FileAccess.Read, FileShare.Read)
					oXmlDocument.Load(oFileStream)
					oFileStream.Close()
					oFileStream.Dispose()

					' Only the first Prefetch/Elements node found anywhere in the document is
					' used; expected layout is Prefetch > Elements > Element[@Name] > child nodes
					' each carrying a Name attribute.
					ReadPrefetchRequests(ElementName, oXmlDocument.SelectSingleNode("//Prefetch/Elements"))
				End If

			Catch e As Exception
				DiagnosticsLogging.Error(DiagnosticsEventCategory.BusinessObjectCollection, e, "An error occurred reading the prefetch file {0}", C_PREFETCH_FILENAME)
			Finally

				If oFileStream IsNot Nothing Then oFileStream.Dispose()
				oFileStream = Nothing
				oXmlDocument = Nothing

			End Try
		End Sub

		''' <summary>
		''' The element is matched by its upper-cased name, so "Customer" looks for Name='CUSTOMER'.
		''' Each child is cast to XmlElement, so a non-element child such as an XML comment throws
		''' here, and LoadPrefetchRequests logs and swallows that exception.
		''' </summary>
		Protected Sub ReadPrefetchRequests(ElementName As String, TopLevelElement As XmlElement)

			Dim strPropertyName As String
			Dim oElementNode As XmlNode
			Dim itemNode As XmlElement
			Dim propertyAttribute As XmlAttribute

			If (TopLevelElement IsNot Nothing) Then

				' Get the named element's node (used the upper case element name provided as the assumption is that the actual element name is upper case albeit no validation is performed to ensure this is, in fact, the case).
				oElementNode = TopLevelElement.SelectSingleNode(String.Format("Element [@Name='{0}']", ElementName.ToUpper))

				If (oElementNode IsNot Nothing) Then

					For Each itemNode In oElementNode.ChildNodes

						' Get the property name
						propertyAttribute = itemNode.Attributes("Name")
						If (propertyAttribute IsNot Nothing) Then

							strPropertyName = propertyAttribute.Value

							'Add the prefetch property
							If Not String.IsNullOrEmpty(strPropertyName) Then
								' Names are added one at a time, each wrapped in a one-item array.
								AddPrefetchProperties({strPropertyName})
							End If

						End If

					Next

				End If

			End If

		End Sub

		''' <summary>
		''' Add one or more prefetch properties.
		''' </summary>
		''' <param name="PropertyNames">List of property names.</param>
		Public Sub AddPrefetchProperties(PropertyNames As String())
			' A Nothing array is ignored. For each name, a FillControlItem is built from this
			' collection's schema and business context, then looked up again by name to set
			' PreFetch.
			If PropertyNames IsNot Nothing Then
				For Each propertyName As String In PropertyNames
					Me.FillControl.Add(New FillControlItem(Me.Schema, Me.BusinessContext, propertyName))
					Me.FillControl(propertyName).PreFetch = True
				Next
			End If
		End Sub

		Protected Function PrefetchFileName() As String
			' Resolves the file relative to the application base directory, not the current
			' working directory.
			Return System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, C_PREFETCH_FILENAME)
		End Function


		''' <summary>
		''' For each prefetch item whose property path resolves in the schema, a select on the
		''' related target table is queued. The request is skipped when the target table is already
		''' loaded with rows matching the filter, so data already cached is not fetched again. After
		''' the loop, blnFlag holds the result for the last resolved item, and it stays False if
		''' none resolved. When it is False, every fill-control item is removed.
		''' </summary>
		Private Sub AppendPrefetchRequests(oQueryRequestCollection As QueryRequestCollection, oFilter As Filter)

			Dim oRelationship As Relationship = Nothing
			Dim oListPropInfo As ListPropertyInfo
			Dim strTableName As String = String.Empty
			Dim strRelationshipName As String = String.Empty
			Dim blnFlag As Boolean

			For Each oFillControlItem As FillControlItem In Me.FillControl
				If oFillControlItem.PreFetch Then

					oListPropInfo = _Schema.Find(oFillControlItem.PropertyPath)

					If oListPropInfo IsNot Nothing Then

						oRelationship = oListPropInfo.Relationship

						blnFlag = IsColumnExistsInTableForFilter(oRelationship, oFilter)

						If blnFlag Then

							' Example: if the target table is absent, or present with zero rows
							' matching oFilter.WhereClause, a request is added; if it already
							' holds matching rows, none is added.
							If _Dataset.Tables(oRelationship.TargetSchema.TableName) Is Nothing OrElse _Dataset.Tables(oRelationship.TargetSchema.TableName).Select(oFilter.WhereClause).Length = 0 Then
								oQueryRequestCollection.Add(Me.GetSelectRequest(oRelationship.TargetSchema.TableName, oFilter))
							End If

						End If

					End If

				End If
			Next

			'Remove all FillControl items.
			'If IsColumnExistsInTableForFilter is false, 
			'Re-execute the sql requests on Server with default filter instead of getting invalid object.
			If Not blnFlag Then

				' Runs backwards because each removal shifts the indexes of the items after it.
				For intIndex As Integer = Me.FillControl.Count - 1 To 0 Step -1
					Me.FillControl.Remove(Me.FillControl.Item(intIndex).PropertyPath)
				Next

			End If

		End Sub
		''' <summary>
		''' Gets the select request.
		''' </summary>
		''' <param name="TableName">Name of the table.</param>
		''' <param name="oFilter">The filter.</param>
		Private Function GetSelectRequest(TableName As String, oFilter As Filter) As IQueryRequest
			' Builds a select of all columns on TableName. Only filter entries whose property is a
			' ValuePropertyInfo become parameters, and each uses the column name both as parameter
			' name and as column. Values go through HandleNull with the property type. Other
			' filter entries are left out.
			Dim request As IQueryRequest = Nothing
			Dim selectRequest As ISelectRequest = Nothing
			Dim selectTable As ISelectTable = Nothing
			selectRequest = New SelectRequest(TableName)
			selectTable = New SelectTable(TableName)
			selectTable.ResultColumns.SelectAllColumns = True
			selectRequest.Tables.Add(selectTable)

			'  Add the parameters.


			Dim i As Integer

			For i = 0 To oFilter.Count - 1
				If oFilter(i).Property IsNot Nothing AndAlso TypeOf oFilter(i).Property Is ValuePropertyInfo Then
					selectRequest.Parameters.Add(TableName, oFilter(i).Property.ColumnName, oFilter(i).Property.ColumnName, Functions.HandleNull(oFilter(i).Property.Type, oFilter(i).Value))
				End If
			Next

			request = New QueryRequest(selectRequest, Nothing)
			Return request
		End Function

		''' <summary>
		''' Returns False only when the target table is already in the dataset and lacks one of the
		''' filter's columns. A table not yet loaded, or an empty filter, gives True.
		''' </summary>
		Private Function IsColumnExistsInTableForFilter(oRelationship As Relationship, oFilter As Filter) As Boolean
			Dim blnFlag As Boolean = True

			For i As Integer = 0 To oFilter.Count - 1
				'Check column exists vice versa.
				If _Dataset.Tables.Contains(oRelationship.TargetSchema.TableName) AndAlso Not _Dataset.Tables(oRelationship.TargetSchema.TableName).Columns.Contains(oFilter(i).Property.ColumnName) Then
					blnFlag = False
					Exit For
				End If
			Next

			Return blnFlag
		End Function

		Private Sub CopyPrefetchedDataToCache(oDataset As DataSet, strTableName As String)
			Dim oTable As DataTable = Nothing

			' Only the first table of the result is used. It gets the bookkeeping columns, and an
			' empty table with the cached schema is added before merging if the dataset lacks it.
			If oDataset IsNot Nothing AndAlso oDataset.Tables.Count > 0 Then
				oTable = oDataset.Tables(0)
				If oTable IsNot Nothing Then
					oTable = AddNewColumn(oDataset, oTable.TableName)
					If Not _Dataset.Tables.Contains(oTable.TableName) Then
						_Dataset.Tables.Add(App.SchemaCache.GetSchema(oTable.TableName))
					End If
					' preserveChanges False lets incoming values overwrite current ones.
					' MissingSchemaAction.Add adds any columns the cached schema lacks.
					_Dataset.Merge(oTable, False, MissingSchemaAction.Add)
				End If
			End If

		End Sub

#End Region

#Region " Synchronize List "

		''' <summary>
		''' Reorders the list to follow oRows. Current items are saved and the list is cleared. One
		''' new object is created per distinct key in oRows, so a duplicate key yields a single
		''' object. Saved items whose rows are still live and whose key is not in oRows are then
		''' appended after the new ones. Saved items whose key is in oRows are replaced by the new
		''' objects.
		''' </summary>
		Private Sub SynchronizeList(ByRef oRows() As DataRow)

			Dim key As String
			Dim item As BusinessObject
			Dim asm As [Assembly]
			Dim args(1) As Object
			Dim objectKeys As Hashtable
			Dim objectsToAdd As ArrayList = New ArrayList

			' Each item is created by reflection with constructor arguments (this collection, the
			' row), so the item type needs a constructor taking those two.
			asm = _ItemType.Assembly
			args(0) = Me

			SyncLock _syncObject

				Try

					' Save off the list of objects
					For itemCount As Integer = 0 To Me.Count - 1
						objectsToAdd.Add(Me.Item(itemCount))
					Next

					Me.Clear()

					objectKeys = New Hashtable

					For Each row As DataRow In oRows

						key = GetKey(row)

						If Not objectKeys.ContainsKey(key) Then

							args(1) = row

							' Add the item to the hash table
							objectKeys.Add(key, Nothing)

							' Create the business object
							item = CType(asm.CreateInstance(_ItemType.FullName, True, Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObject)

							MyBase.Add(item)

							If Me.IsOnFillCompleteRequired Then
								item.OnFillComplete()
							End If

						End If

					Next

					' Add the objects back on in the new order they are expected to be
					For itemCount As Integer = 0 To objectsToAdd.Count - 1

						Dim bo As BusinessObject = DirectCast(objectsToAdd(itemCount), BusinessObject)
						Dim sourceRow As DataRow = bo.SourceRow

						If (sourceRow.RowState <> DataRowState.Deleted AndAlso sourceRow.RowState <> DataRowState.Detached) Then

							key = GetKey(sourceRow)

							If (Not objectKeys.ContainsKey(key)) Then
								Dim isNewObjectFlag As Boolean = bo.IsNewObjectFlag
								bo.IsNewObjectFlag = False
								MyBase.Add(bo)
								bo.IsNewObjectFlag = isNewObjectFlag
							End If
						End If

					Next

				Catch ex As RowNotInTableException
					_logger.Error(Me.BusinessContext, $"RowNotInTableException exception occurred in SynchronizeList : {ex.Message}")
					' The exception is logged and rethrown wrapped. SyncLock releases _syncObject
					' as the exception leaves the block.
					Throw New TimssException(ex.Message, ex)
				End Try
			End SyncLock

		End Sub

#End Region

#Region " Fill List "

		''' <summary>
		''' Fill the business object list from the schema table, removing items that no 
		''' longer belong to the query results.
		''' </summary>
		Public Sub FillList(ByRef oRows() As DataRow, Optional Append As Boolean = False)

			Dim item As BusinessObject
			Dim asm As [Assembly]
			Dim strKey As String

			Dim args(1) As Object

			' Append mode keeps existing items and adds objects only for rows whose key is not
			' already present. Replace mode clears the list and creates an object for every row,
			' without removing duplicates.
			asm = _ItemType.Assembly
			args(0) = Me

			SyncLock _syncObject

				Try

					Dim oObjectKeysHash As Hashtable = New Hashtable

					' Store the keys for existing objects in a hashtable
					' Ignore deleted objects and newly added objects 

					Dim oRow As DataRow

					For objectCount = 0 To Me.Count - 1

						oRow = Me.Item(objectCount).SourceRow

						If Not oRow.RowState = DataRowState.Deleted AndAlso Not oRow.RowState = DataRowState.Detached Then

							strKey = GetKey(oRow)

							If Not oObjectKeysHash.ContainsKey(strKey) Then
								' Add the item to the hash table
								oObjectKeysHash.Add(strKey, Nothing)
							End If

						End If

					Next
					' The map used below comes from GetObjectKeys, whose values are the source
					' rows that the replace branch needs for removal at the end.
					oObjectKeysHash = GetObjectKeys()
					If Append Then

						For Each row As DataRow In oRows

							strKey = GetKey(row)

							If Not oObjectKeysHash.ContainsKey(strKey) Then

								args(1) = row

								' Add the item to the hash table
								oObjectKeysHash.Add(strKey, Nothing)

								' Create the business object
								item = CType(asm.CreateInstance(_ItemType.FullName, True, Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObject)

								MyBase.Add(item)

								If Me.IsOnFillCompleteRequired Then
									item.OnFillComplete()
								End If

							End If

						Next


					Else

						Me.Clear()
						For Each row As DataRow In oRows

							strKey = GetKey(row)

							' Remove the key from the hash table to keep track of the keys we don't need anymore
							oObjectKeysHash.Remove(strKey)

							args(1) = row

							' Create the business object
							item = CType(asm.CreateInstance(_ItemType.FullName, True, Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObject)

							MyBase.Add(item)

							If Me.IsOnFillCompleteRequired Then
								item.OnFillComplete()
							End If


						Next
						For Each row As DataRow In oObjectKeysHash.Values
							' Rows still in Added state stay in the table, though their objects
							' are no longer in the list.
							If row.RowState <> DataRowState.Added Then
								' DataRowCollection.Remove takes the row out of the table outright
								' rather than marking it Deleted.
								Me.Table.Rows.Remove(row)
							End If
						Next
					End If

					oObjectKeysHash = Nothing

				Catch ex As RowNotInTableException
					_logger.Error(Me.BusinessContext, $"RowNotInTableException exception occurred in FillList : {ex.Message}")
					Throw New TimssException(ex.Message, ex)
				End Try
			End SyncLock

		End Sub

		''' <summary>
		''' Maps each key to the source row of the first live item that has it. Deleted and detached
		''' rows are skipped because their current values cannot be read for the key.
		''' </summary>
		Private Function GetObjectKeys() As Hashtable

			Dim objectKeys As Hashtable = New Hashtable
			Dim row As DataRow
			Dim key As String

			For objectCount = 0 To Me.Count - 1

				row = Me.Item(objectCount).SourceRow

				If Not row.RowState = DataRowState.Deleted AndAlso Not row.RowState = DataRowState.Detached Then

					key = GetKey(row)

					If Not objectKeys.ContainsKey(key) Then
						' Add the item to the hash table
						objectKeys.Add(key, row)
					End If

				End If

			Next

			Return objectKeys

		End Function

#End Region

#Region " Sort List "

		''' <summary>
		''' Sorts by the BusinessObject property GetSortKey, using the direction of the first sort
		''' property only. SortProperties must hold at least one entry, or Item(0) throws.
		''' </summary>
		Private Sub SortList()

			SyncLock _syncObject

				' ensure that the list is storted by SortIndex
				Dim objProp As PropertyDescriptor = App.TypeCache.GetProperties(GetType(BusinessObject)).Find("GetSortKey", False)
				Dim objComparer As New PropertyComparer(Of BusinessObject)(objProp, Me.SortProperties.Item(0).SortDirection)
				Me.Sort(objComparer)

			End SyncLock

		End Sub

#End Region

#Region " Get Key "

		''' <summary>
		''' Concatenates the primary-key values in schema order, looking columns up by upper-cased
		''' name. DBNull values add nothing, and decimals use the "n" format, so 12 becomes "12.00"
		''' under an invariant-style culture. Other values are converted with CType. Example: keys 5
		''' and "A" give "5A". isDeletedRow reads the Original version, because a deleted row has no
		''' current version.
		''' </summary>
		Private Function GetKey(row As DataRow, Optional ByVal isDeletedRow As Boolean = False) As String

			Dim s As New StringBuilder
			Dim obj As Object
			Dim pi As ValuePropertyInfo

			For Each pi In Schema.PrimaryKey
				If isDeletedRow Then
					obj = row(pi.ColumnName.ToUpper, DataRowVersion.Original)
				Else
					obj = row(pi.ColumnName.ToUpper)
				End If
				If Not TypeOf (obj) Is DBNull Then
					If TypeOf (obj) Is Decimal Then
						s.AppendFormat("{0:n}", obj)
					Else
						s.Append(CType(obj, String))
					End If
				End If
			Next

			Return s.ToString

		End Function

#End Region

		Private Function SelectClause(Optional ByVal oFilter As Filter = Nothing) As String
			' Produces "Select <top> * " followed by the library newline; any filter passed in has
			' no effect on the text.
			Return "Select  " & TopN() & " * " & TIMSS.Common.Functions.NewLine()
		End Function

		Private Function TopN() As String
			' MaximumRows 100 gives " Top 100 "; zero or negative adds no limit.
			If MaximumRows > 0 Then
				Return " Top " & MaximumRows.ToString & " "
			Else
				Return ""
			End If
		End Function

		Private Function FromClause() As String
			Return "  from " & _Schema.TableName & TIMSS.Common.Functions.NewLine()
		End Function

		' Add the filter conditions
		Private Function WhereClause(ByVal oFilter As Filter) As String
			' An empty filter produces no where clause at all.
			If oFilter.Count > 0 Then
				Return " where " & oFilter.WhereClause & TIMSS.Common.Functions.NewLine()
			Else
				Return String.Empty
			End If

		End Function

		''' <summary>
		''' With paging, the offset is (PageNumber - 1) * RowsPerPage. Page 3 at 20 rows per page
		''' gives "Offset 40 Rows Fetch Next 20 Rows Only", and page 1 gives offset 0 in both
		''' branches. When no usable sort property exists but paging is on, the primary-key columns
		''' in ascending order are used, because SQL Server accepts OFFSET/FETCH only after an ORDER
		''' BY.
		''' </summary>
		Private Function OrderByClause() As String

			Dim orderBy As String = OrderByList()

			If orderBy.Length > 0 Then
				If UsePagination Then
					If PageNumber = 1 Then
						Return String.Format(" Order By {0} Offset {1} Rows Fetch Next {2} Rows Only", orderBy, PageNumber - 1, RowsPerPage)
					Else
						Return String.Format(" Order By {0} Offset {1} Rows Fetch Next {2} Rows Only", orderBy, (PageNumber - 1) * RowsPerPage, RowsPerPage)
					End If
				Else
					Return " order by " & orderBy
				End If
			Else
				If UsePagination Then
					Dim orderByBuilder As StringBuilder = New StringBuilder()

					For Each pi As ValuePropertyInfo In Schema.PrimaryKey
						If orderByBuilder.Length > 0 Then
							orderByBuilder.Append(",")
						End If
						orderByBuilder.AppendLine($"{pi.ColumnName} Asc")
					Next

					If PageNumber = 1 Then
						orderByBuilder.AppendLine($"Offset {PageNumber - 1} Rows Fetch Next {RowsPerPage} Rows Only")
					Else
						orderByBuilder.AppendLine($"Offset {(PageNumber - 1) * RowsPerPage} Rows Fetch Next {RowsPerPage} Rows Only")
					End If

					Return $"Order By {orderByBuilder.ToString()}"
				Else
					Return String.Empty
				End If
			End If

		End Function

		''' <summary>
		''' Only sort properties that exist in the schema and are value-type properties are used;
		''' others are skipped. Each maps to its column name, with " DESC" for descending. Example:
		''' A ascending and B descending give "COLA,COLB DESC". Derived classes may override this.
		''' </summary>
		Protected Overridable Function OrderByList() As String

			If SortProperties.Count > 0 Then

				Dim oValuePropertyInfo As ValuePropertyInfo

				' Build the list
				Dim orderBy As New System.Text.StringBuilder

				For i As Integer = 0 To SortProperties.Count - 1
					If _Schema.Contains(SortProperties.Item(i).PropertyName) AndAlso _Schema.Item(SortProperties.Item(i).PropertyName).IsValueType Then
						If orderBy.Length > 0 Then
							orderBy.Append(",")
						End If
						oValuePropertyInfo = _Schema.Item(SortProperties.Item(i).PropertyName)
						orderBy.Append(oValuePropertyInfo.ColumnName)
						If SortProperties.Item(i).SortDirection = SortDirection.Descending Then
							orderBy.Append(" DESC")
						End If
					End If
				Next

				Return orderBy.ToString

			Else
				Return String.Empty
			End If

		End Function


#Region " ITypedList Members "

		Public Function GetItemProperties(ByVal listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection Implements System.ComponentModel.ITypedList.GetItemProperties

			Dim types() As Type
			Dim t As Type
			Dim typeInUse As Type = Nothing
			Dim attributes() As TypeDescriptorAttribute
			Dim attribute As TypeDescriptorAttribute
			Dim containedTypeName As String

			' With no accessors the list's own item type is described. Otherwise the last
			' accessor's type is resolved in this order: its TypeDescriptor attribute, a known
			' code-item-list interface, an interface inside Milerel.API.Core, the registered
			' implementation of the interface, or the type itself.
			If listAccessors Is Nothing OrElse listAccessors.Length = 0 Then
				' Return properties for the item type
				typeInUse = _ItemType
			Else
				t = listAccessors(listAccessors.Length - 1).PropertyType
				attributes = CType(t.GetCustomAttributes(GetType(TypeDescriptorAttribute), True), TypeDescriptorAttribute())

				' A TypeDescriptor attribute is used only when exactly one is present. If
				' GetAPIType returns Nothing, typeInUse stays Nothing and the interface checks
				' below still run.
				If attributes.Length = 1 Then
					attribute = CType(attributes(0), TypeDescriptorAttribute)
					containedTypeName = attribute.ContainedType
					If attribute.TypeNamespace IsNot Nothing Then
						containedTypeName = $"{attribute.TypeNamespace}.{attribute.ContainedType}"
					End If
					typeInUse = App.GetAPIType(containedTypeName)
				End If

				' If there is no TypeDescriptor attribute, and the type is an interface for which there is an object,
				' use the object type here rather than the interface
				If typeInUse Is Nothing Then
					If t.IsInterface Then
						' The suffix test ignores case; the namespace test that follows is
						' case-sensitive.
						If t.FullName.ToLower().EndsWith("icodeitemlist") Then
							typeInUse = GetType(CodeItemList)
						ElseIf t.FullName.StartsWith("Milerel.API.Core") Then
							typeInUse = t
						Else
							typeInUse = App.GetAPITypeForInterface(t)
						End If
					Else
						typeInUse = t
					End If
				End If
			End If

			' Property descriptors come from the application's type cache.
			Return App.TypeCache.GetProperties(typeInUse)

		End Function

		Public Function GetListName(ByVal listAccessors() As PropertyDescriptor) As String Implements System.ComponentModel.ITypedList.GetListName
			' The list name is the collection's _Name whatever accessors are passed.
			Return _Name
		End Function

#End Region

#Region " Creation/Termination "

		''' <summary>
		''' Dispose the collection we free references to sub-objects that each dispose themselves properly
		''' </summary>
		Protected Friend Overridable Sub Dispose() Implements IDisposable.Dispose

			' Clear the collection
			Me.Clear()

			' Dispose of the dataset, unless it is the parent's that a child collection shares
			If _Dataset IsNot Nothing AndAlso _ParentObject Is Nothing Then
				_Dataset.Clear()
				_Dataset.Dispose()
			End If

			If _ValidationIssues IsNot Nothing Then
				_ValidationIssues.Dispose()
			End If

			' Free remaining references

			_Name = Nothing
			_ParentObject = Nothing
			_List = Nothing
			_ListType = Nothing
			_Item = Nothing
			_ItemType = Nothing
			_Schemas = Nothing
			_Schema = Nothing
			_Dataset = Nothing
			_Table = Nothing
			_Relationship = Nothing
			_Namespace = Nothing
			_FillMode = Nothing
			_Filter = Nothing
			_IsFilled = Nothing
			_IsClearing = Nothing
			_DisableNew = Nothing
			_DisableAdd = Nothing
			_DisableEdit = Nothing
			_DisableRemove = Nothing
			_Initialized = Nothing
			_IsSorted = Nothing
			_SortProperties = Nothing
			_ValidationIssues = Nothing
			_PendingCommands = Nothing

		End Sub

#End Region

#Region "Events"

		Public Event BeforeSave As BeforeSaveEventHandler
		Public Event AfterSave As AfterSaveEventHandler
		Public Event ChildCollectionChangedEvent As ChildCollectionChangedEventEventHandler

		Public Event ValidationIssueAdded As ValidationIssueAddedEventHandler
		Public Event AddressValidationIssueAdded As AddressValidationIssueAddedEventHandler
#End Region

#Region "Logging declarations"
#End Region
	End Class

End Namespace
