' Runs a database search for a target business collection: callers fill Parameters with
' SearchProperty entries, set Target and call Search. Search can first run a count query to
' enforce warning and error limits through events, then runs the row query and renames result
' columns back to parameter property names. ResolveProperties runs on Target assignment and at
' each Search; it adds the schema's primary key fields as parameters and resolves each dotted
' property path, registering one join per relationship in Joins and JoinAliases. The SQL comes
' from BuildQuery, which derived classes supply, and GetObjectKey reads primary key values back
' out of result rows.
Imports Milerel.Logging

Namespace API.Core

Public Class SearchObject

	Private Shared _logger As Logger = LogManager.GetCurrentClassLogger

	Public Event QueryLimitError(ByVal sender As Object, ByVal e As QueryLimitErrorEventArgs)
	Public Event QueryLimitWarning(ByVal sender As Object, ByVal e As QueryLimitWarningEventArgs)

#Region " Private Member Variables "

	Private _Target As BusinessObjectCollection
	Private _Parameters As SearchPropertyCollection
	Private _Results As DataTable
	''' <summary>
	''' Keyed by a join alias made of the relationship names along a path, concatenated; the value
	''' is the join clause built by the relationship.
	''' </summary>
	Private _Joins As Hashtable = New Hashtable
	''' <summary>
	''' Same aliases as _Joins, each mapped to the table name of the joined schema.
	''' </summary>
	Private _JoinAliases As Hashtable = New Hashtable
	Private _IgnoreContext As Boolean
	''' <summary>
	''' Passed to the parameter collection when Parameters first creates it; changing IsLegacyMode
	''' afterwards does not reach a collection that already exists.
	''' </summary>
	Private _IsLegacyMode As Boolean = True
	Private _IgnoreCount As Boolean
	Private _IgnoreSegmentation As Boolean
	Private _EnforceLimits As Boolean
	Private _WarningLimit As Integer
	Private _ErrorLimit As Integer
	Private _BusinessContext As BusinessContext
	Private _SelectAllColumns As Boolean = False
	Private _AdditionalSQLFilter As String = String.Empty
	Private _TotalRecordCount As Integer
	Private _SetColumnNameToAPIProperties As Boolean = True
	Private _UnionSQLFilter As New List(Of String)
	''' <summary>
	''' Column names used to build an empty result table when the count query finds no rows.
	''' </summary>
	Private _ResultColumns As New List(Of String)

#End Region

#Region " Constructors "

	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String, ByVal IsLegacyMode As Boolean)
		Me.New(UserId, OrgId, OrgUnitId)
		_IsLegacyMode = IsLegacyMode
	End Sub

	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		_BusinessContext = New BusinessContext(UserId, OrgId, OrgUnitId)
		' -1 for both keeps UsePagination false until a caller sets a positive page size and a
		' page number of zero or more, e.g. 25 and 0.
		Me.RowsPerPage = -1
		Me.PageNumber = -1
	End Sub

#End Region

#Region " Public Properties "

	Public Property RowsPerPage() As Integer
	Public Property PageNumber() As Integer

	Public ReadOnly Property Joins() As Hashtable
		Get
			Return _Joins
		End Get
	End Property

	Public ReadOnly Property JoinAliases() As Hashtable
		Get
			Return _JoinAliases
		End Get
	End Property

	Public ReadOnly Property UsePagination() As Boolean
		Get
			Return Me.RowsPerPage > 0 AndAlso Me.PageNumber >= 0
		End Get
	End Property

	''' <summary>
	''' Gets or sets the target collection
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property Target() As BusinessObjectCollection
		Get
			Return _Target
		End Get
		Set(ByVal Value As BusinessObjectCollection)
			' Assigning a target resolves any parameters not yet resolved at once, so a parameter
			' naming a property missing from the new schema throws here.
			_Target = Value
			ResolveProperties()
		End Set
	End Property
	''' <summary>
	''' Returns the collection of parameters
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property Parameters() As SearchPropertyCollection
		Get
			If _Parameters Is Nothing Then
				_Parameters = New SearchPropertyCollection(IsLegacyMode)
			End If
			Return _Parameters
		End Get
	End Property

	''' <summary>
	''' Returns the results of the search
	''' </summary>
	<ComponentModel.Bindable(True)> _
	<ComponentModel.Browsable(True)> _
	Public ReadOnly Property Results() As DataView
		Get
			' Never returns Nothing: before any search, or after Search exits on a limit, the view
			' of an empty table is returned.
			If _Results Is Nothing Then
				_Results = New DataTable
			End If
			Return _Results.DefaultView
		End Get
	End Property

	Public Property ErrorLimit() As Integer
		Get
			Return _ErrorLimit
		End Get
		Set(ByVal Value As Integer)
			_ErrorLimit = Value
		End Set
	End Property

	Public ReadOnly Property TotalRecordCount() As Integer
		Get
			Return _TotalRecordCount
		End Get
	End Property

	Public Property SelectAllColumns() As Boolean
		Get
			Return _SelectAllColumns
		End Get
		Set(ByVal Value As Boolean)
			_SelectAllColumns = Value
		End Set
	End Property

	Public Property WarningLimit() As Integer
		Get
			Return _WarningLimit
		End Get
		Set(ByVal Value As Integer)
			_WarningLimit = Value
		End Set
	End Property

	Public Property EnforceLimits() As Boolean
		Get
			Return _EnforceLimits
		End Get
		Set(ByVal Value As Boolean)
			_EnforceLimits = Value
		End Set
	End Property

	Public Property IgnoreCount() As Boolean
		Get
			Return _IgnoreCount
		End Get
		Set(ByVal value As Boolean)
			_IgnoreCount = value
		End Set
	End Property

	Public Property IgnoreContext() As Boolean
		Get
			Return _IgnoreContext
		End Get
		Set(ByVal value As Boolean)
			_IgnoreContext = value
		End Set
	End Property

	Public Property IgnoreSegmentation() As Boolean
		Get
			Return _IgnoreSegmentation
		End Get
		Set(ByVal value As Boolean)
			_IgnoreSegmentation = value
		End Set
	End Property

	Public Property IsLegacyMode() As Boolean
		Get
			Return _IsLegacyMode
		End Get
		Set(ByVal Value As Boolean)
			_IsLegacyMode = Value
		End Set
	End Property

	''' <summary>
	''' Clears the results and sets all parameters to their default values
	''' </summary>
	''' <remarks></remarks>
	Public Sub Reset()
		If _Parameters IsNot Nothing Then
			For Each item As SearchProperty In _Parameters
				' Only parameters flagged ShowInQuery get their DefaultValue back; the others keep
				' their values. Result rows are cleared but columns stay, and Joins are kept.
				If item.ShowInQuery Then
					item.Value = item.DefaultValue
				End If
			Next
		End If

		If _Results IsNot Nothing Then
			_Results.Clear()
		End If

		If UnionSQLFilter IsNot Nothing Then
			UnionSQLFilter.Clear()
		End If
	End Sub

	Public ReadOnly Property ResultsInJson() As String
		Get
			Dim sb As New System.Web.Script.Serialization.JavaScriptSerializer()
			Dim innerObjects As New List(Of Dictionary(Of String, Object))
			' Reading through the Results getter gives an empty table when no search has filled
			' _Results.
			For Each row As DataRow In Results.Table.Rows
				Dim o As New Dictionary(Of String, Object)
				For Each col As DataColumn In _Results.Columns
					' Each row becomes a name-to-value dictionary, so the JSON is an array of
					' objects keyed by column name.
					o.Add(col.ColumnName, row(col))
				Next
				innerObjects.Add(o)
			Next
			Return sb.Serialize(innerObjects)
		End Get
	End Property

	Public Property SetColumnNameToAPIProperties() As Boolean
		Get
			Return _SetColumnNameToAPIProperties
		End Get
		Set(ByVal Value As Boolean)
			_SetColumnNameToAPIProperties = Value
		End Set
	End Property

#End Region

#Region " Searching "

	''' <summary>
	''' Executes the search and returns the number of results
	''' </summary>
	''' <remarks></remarks>
	''' <returns></returns>
	Public Function Search() As Integer
		_logger.Debug(Me.BusinessContext, "Executing Search")

		' Resolving again gives parameters added since Target was set their property info and
		' joins before BuildQuery reads them.
		ResolveProperties()

		Dim bMaxOverwhelmed As Boolean = False

		' The count query runs only when limits are enforced, and its first cell is taken as the
		' total. The error limit is tested before the warning limit: with WarningLimit 500 and
		' ErrorLimit 1000, 750 rows raises the warning and 1200 raises the error; with both left
		' at 0, any nonzero count raises the error.
		If _EnforceLimits AndAlso Not _IgnoreCount Then
			Dim SQL As String = BuildQuery(True)
			Dim rs As New Milerel.DataAccess.RequestSet
			rs.Add(New Milerel.DataAccess.SimpleRequest("Search", SQL, Nothing))
			Dim ints As TIMSS.Interfaces.IResultSet = [Global].App.GetData(Me.BusinessContext, rs)
			Dim recCount As Integer = CInt(ints.Unpack.Tables(0).Rows(0)(0))
			_TotalRecordCount = recCount
			' Cleared so that an early exit below leaves no rows from an earlier search.
			_Results = Nothing
			If recCount = 0 Then
				bMaxOverwhelmed = True
			ElseIf recCount > _ErrorLimit Then
				RaiseEvent QueryLimitError(Me, New QueryLimitErrorEventArgs(recCount, _ErrorLimit))
				' Exit Function returns 0, here and when a warning handler sets Cancel, without
				' running the row query.
				Exit Function
			ElseIf recCount > _WarningLimit Then
				Dim evtArgs As New QueryLimitWarningEventArgs(recCount, _WarningLimit, True)
				RaiseEvent QueryLimitWarning(Me, evtArgs)
				If evtArgs.Cancel Then
					Exit Function
				End If
			End If
		End If

		' A zero count skips the row query only when ResultColumns is filled; otherwise the row
		' query still runs to obtain the real columns.
		If bMaxOverwhelmed AndAlso Me.ResultColumns.Count > 0 Then
			_Results = GetEmptyResultTable()
		Else
			Dim SQL As String = BuildQuery(False)
			Dim rs As New Milerel.DataAccess.RequestSet
			rs.Add(New Milerel.DataAccess.SimpleRequest("Search", SQL, Nothing))
			Dim ints As TIMSS.Interfaces.IResultSet = [Global].App.GetData(Me.BusinessContext, rs)
			_Results = ints.Unpack.Tables(0)
		End If

		' Renaming happens before rows are counted, so GetObjectKey can find key columns under
		' each parameter's PropertyName.
		If Me.SetColumnNameToAPIProperties Then
			Me.ResetColumnNameToAPIProperties()
		End If

		Return _Results.Rows.Count

	End Function

	''' <summary>
	''' Maps display-named result columns back to each parameter's PropertyName: for each parameter,
	''' the first column not yet renamed whose name equals its Heading, its Caption, or its Caption
	''' plus a space and 1 to 10 is renamed, with a caption kept. Example: parameters Home.City and
	''' Work.City, both captioned City, against columns "City" and "City 1": the first renames
	''' "City", which is then recorded, so the second skips it and takes "City 1".
	''' </summary>
	Private Sub ResetColumnNameToAPIProperties()
		Dim usedHashCodes As New ArrayList
		For Each par As SearchProperty In Me.Parameters
			Dim columnName = par.PropertyName
			For Each col As DataColumn In _Results.Columns
				Dim columnSet As Boolean = False
				'in case of duplicate columns we renamed and set the caption along with column names to avoid the same name error from the table.
				If usedHashCodes.IndexOf(col.GetHashCode) < 0 Then
					If col.ColumnName = par.Heading Then
						col.ColumnName = columnName
						col.Caption = par.Heading
						columnSet = True
					ElseIf col.ColumnName = par.Caption Then
						col.ColumnName = columnName
						col.Caption = par.Caption
						columnSet = True
					Else
						' The numbered suffixes match repeated captions written as "Caption 1"
						' through "Caption 10".
						For i = 1 To 10
							If col.ColumnName = par.Caption + " " + i.ToString Then
								Dim caption As String = col.Caption
								col.ColumnName = columnName
								col.Caption = caption
								columnSet = True
								Exit For
							End If
						Next
					End If
					If columnSet Then
						' Hash codes of renamed columns are recorded so that each column is
						' matched by at most one parameter.
						usedHashCodes.Add(col.GetHashCode)
						Exit For
					End If
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' Only the names are known, so each column gets DataColumn's default type, String.
	''' </summary>
	Private Function GetEmptyResultTable() As DataTable
		Dim t As New DataTable

		For Each column As String In ResultColumns
			t.Columns.Add(column)
		Next
		Return t
	End Function

#End Region

#Region " Results "

	Public Function GetObjectKey(ByVal RowIndex As Integer) As IObjectKey
		If _Results Is Nothing Then
			Return Nothing
		Else
			' Out-of-range indexes return Nothing instead of throwing.
			If Not (RowIndex >= 0 AndAlso RowIndex < _Results.Rows.Count) Then
				Return Nothing
			End If
			Return GetObjectKey(_Results.Rows(RowIndex))
		End If
	End Function

	Public Function GetObjectKey(ByVal row As DataRow) As IObjectKey
		If _Results Is Nothing Then
			Return Nothing
		Else
			Dim ok As ObjectKey
			' Each key part is read from the column named by the matching parameter's
			' PropertyName. ResolveProperties adds a parameter for each primary key field not
			' already present, and renaming gives the columns those names.
			Dim pil As PropertyInfoList = _Target.Schema.PrimaryKey
			ok = New ObjectKey(pil.Count)
			For i As Int32 = 0 To _Target.Schema.PrimaryKey.Count - 1
				ok.KeyParts(i) = CStr(row(_Parameters(pil(i).Name).PropertyName))
			Next
			Return ok
		End If
	End Function

#End Region

#Region " Private Methods "

	Private Sub ResolveProperties()
		' Primary key fields missing from the parameters are added as auto-added entries;
		' SearchPropertyCollection.Add later replaces such an entry if the caller adds the same
		' key.
		For Each pInfoValue As ValuePropertyInfo In _Target.Schema.PrimaryKey
			If Not Parameters.Contains(pInfoValue.Name) Then
				Parameters.Add(New SearchProperty(pInfoValue, True))
			End If
		Next

		Dim sch As Schema = _Target.Schema
		For Each p As SearchProperty In Parameters
			' Group open and close markers have no property and are skipped; parameters already
			' resolved are left as they are.
			If p.PropertyInfo Is Nothing AndAlso Not p.IsGroupOperand Then
				p.PropertyInfo = ResolveProperty(sch, p.PropertyName)
			End If
		Next

	End Sub

	''' <summary>
	''' Given a path, resolves to a property
	''' </summary>
	''' <param name="Schema">Schema to start resolving the path from</param>
	''' <param name="Path">Path to resolve</param>
	''' <returns>A ValuePropertyInfo that can be evaluated</returns>
	''' <remarks>Handles collection joins</remarks>
	Public Function ResolveProperty(ByVal Schema As Schema, ByVal Path As String) As ValuePropertyInfo
		' Splitting on every dot up front lets the recursive overload rebuild join aliases from
		' the full path.
		Return ResolveProperty(Schema, Path, Path.Split("."c))
	End Function

	Public Function ResolveProperty(ByVal Schema As Schema, ByVal Path As String, ByVal OriginalPath As String()) As ValuePropertyInfo
		Dim Sections() As String
		Dim pInfo As ValuePropertyInfo
		Dim lInfo As ListPropertyInfo
		Dim rInfo As Relationship

		Dim SourceTableName As String
		Dim JoinString As String = String.Empty

		' Splits only at the first dot: the head is a property of this schema and the rest is
		' resolved recursively against the related schema.
		Sections = Path.Split(".".ToCharArray, 2)

		If Sections.Length = 1 Then
			pInfo = CType(Schema.Item(Sections(0)), ValuePropertyInfo)
			If pInfo Is Nothing Then
				Throw New Exception(String.Format("Invalid property name: {0}", Sections(0)))
			End If
			Return pInfo
		Else
			lInfo = CType(Schema.Relationships.Item(Sections(0)), ListPropertyInfo)

			If lInfo Is Nothing Then
				Throw New Exception(String.Format("Invalid property name: {0} of path {1}", Sections(0), Sections(1)))
			End If

			rInfo = lInfo.Relationship
			' Relationship schemas are filled in on first use only.
			If Not rInfo.SchemaResolved Then
				rInfo.SourceSchema = Schema
				rInfo.TargetSchema = [Global].App.GetCollectionSchema(lInfo.Relationship.TargetCollectionInterface)
			End If

			SourceTableName = rInfo.SourceSchema.TableName

			' The alias concatenates path segments, with no separator, up to the current
			' relationship, and SourceTableName ends as the alias of the previous segment, or the
			' source table for the first. Example: Orders.Lines.Qty registers "Orders" joined from
			' the root table, then "OrdersLines" joined from "Orders", then returns Qty from the
			' Lines schema.
			For Each col As String In OriginalPath
				JoinString &= col
				If col = Sections(0) Then
					Exit For
				End If
				SourceTableName = JoinString
			Next

			' Parameters sharing a path prefix reuse one join.
			If Not _Joins.Contains(JoinString) Then
				_Joins.Add(JoinString, rInfo.GetJoinClase(SourceTableName, JoinString))
				_JoinAliases.Add(JoinString, rInfo.TargetSchema.TableName)
			End If
			Return ResolveProperty(rInfo.TargetSchema, Sections(1), OriginalPath)
		End If
	End Function

#End Region

#Region " Must Be Overridden "

	''' <summary>
	''' Returns the generated SQL for this query.
	''' </summary>
	''' <param name="doCount"></param>
	''' <returns></returns>
	Public Overridable Function BuildQuery(ByVal doCount As Boolean) As String
		' Derived search classes override this; with doCount True the query must return the row
		' count in its first cell, as Search reads it.
		Throw New NotImplementedException("BuildQuery is moved to API.Base")
	End Function

#End Region

#Region " Public methods "

	''' <summary>
	''' Fills the target collection with the results
	''' </summary>
	''' <remarks></remarks>
	Public Sub FillTarget()
		' Results never returns Nothing, so in practice only a missing Target stops the fill.
		If Results Is Nothing OrElse Target Is Nothing Then
			Exit Sub
		End If
		Target.Fill(Me)
	End Sub

	Public ReadOnly Property BusinessContext() As BusinessContext
		Get
			Return _BusinessContext
		End Get
	End Property

	Public Property AdditionalSQLFilter() As String
		Get
			Return _AdditionalSQLFilter
		End Get
		Set(ByVal Value As String)
			_AdditionalSQLFilter = Value
		End Set
	End Property

	Protected ReadOnly Property UnionSQLFilter() As List(Of String)
		Get
			Return _UnionSQLFilter
		End Get
	End Property

	Public ReadOnly Property ResultColumns() As List(Of String)
		Get
			Return _ResultColumns
		End Get
	End Property

	''' <summary>
	''' With no value the fragment is "Column Operator", or just the column when Operator is empty
	''' too; with a value the value is quoted with single quotes doubled, e.g. LastName, =, O'Neil
	''' gives LastName = 'O''Neil'. ColumnName and Operator are inserted as given, and derived
	''' classes read the fragments through the protected UnionSQLFilter.
	''' </summary>
	Public Sub AddUnionSQLFilter(ByVal ColumnName As String, ByVal [Operator] As String, ByVal Value As String)
		If String.IsNullOrEmpty(Value) Then
			If String.IsNullOrEmpty([Operator]) Then
				UnionSQLFilter.Add(ColumnName)
			Else
				UnionSQLFilter.Add(String.Format("{0} {1}", ColumnName, [Operator]))
			End If
		Else
			UnionSQLFilter.Add(String.Format("{0} {1} '{2}'", ColumnName, [Operator], Value.Replace("'", "''")))
		End If

	End Sub

#End Region

End Class

End Namespace
