' Loads a collection of business objects from data rows and writes its changes back. The main Fill
' builds a fresh Filter from the stored _Filter, from the parent object's join keys and, unless
' org context is ignored, from ORG_ID and ORG_UNIT_ID conditions; it then reads rows from the
' cache or the database and loads them into the list. The key-based and search-based Fill
' overloads only rewrite _Filter and delegate, and Refresh and Synchronize are forced Fill calls.
' Save drops stale issues and non-delete commands, validates, raises before-save events, sends the
' pending commands and turns failed result rows into validation issues. On success, AcceptChanges
' raises after-save events and then clears the dataset changes, the pending commands and the
' deleted-object table.
Imports Milerel.DataAccess
Imports System.Activities
Imports System.Linq.Expressions
Imports System.Runtime.Caching
Imports System.Web.Script.Serialization
Imports TIMSS.DataAccess
Imports System.Xml.Linq
Imports System.ComponentModel
Imports Milerel.Caching
Imports Milerel.Core
Imports System.Text
Imports TIMSS.Interfaces
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports Milerel.API.Core.Serialization
Imports Milerel.API.Extensions
Imports Milerel.API.Core.Validation
Imports Milerel.ThirdPartyInterfaces

Namespace API.Core
Partial Public MustInherit Class BusinessObjectCollection
    Inherits List(Of BusinessObject)
#Region "Constructors"

    ''' <summary>
    ''' Fill() runs before Match is checked, so the collection is loaded even when the call then
    ''' throws for a Nothing Match. The result is a new list of the matching items; the collection
    ''' itself is not narrowed.
    ''' </summary>
    Public Overridable Function Expand(ByVal Match As Predicate(Of BusinessObject)) As List(Of BusinessObject)
        _logger.Debug(BusinessContext, "Executing Expand(Match As Predicate(Of BusinessObject))")
        Fill()
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Return Me.Where(Function(record) Match(record)).ToList()
    End Function

#End Region
#Region "Methods"
#Region "Fill Methods"
    ''' <summary>
    ''' ForceFromDatabase skips both the already-filled shortcut and the cache. Append goes to
    ''' FillList, or selects SynchronizeList when the call is also forced, which is the Synchronize
    ''' path.
    ''' </summary>
    Public Overridable Sub Fill(ByVal IgnoreContext As Boolean, ByVal ForceFromDatabase As Boolean, Optional ByVal Append As Boolean = False)

        Dim filterToCreate As Filter = Nothing
        Dim curDataRows As DataRow() = Nothing
        _logger.Debug(BusinessContext, String.Format("Executing Fill with parameters IgnoreContext : {0}, ForceFromDatabase : {1} and Append : {2}", IgnoreContext, ForceFromDatabase, Append))

        Dim shouldFetchFromCache As Boolean
        Dim shouldFetchFromDatabase As Boolean

        ' These tables, and any table whose name starts with app_interface_parameter, are always
        ' read without org context, whatever the caller passed. For example, Fill(False, ...) on a
        ' "Customer" schema still adds no ORG_ID condition, because ToLower makes the match
        ' case-insensitive.
        Select Case Schema.TableName.ToLower()

            Case "customer", "app_organization", "fgl_company", "app_org_unit"
                IgnoreContext = True

            Case Else

                If Schema.TableName.ToLower.StartsWith("app_interface_parameter") Then
                    IgnoreContext = True
                End If

        End Select

        ' The effective value is kept so that ResetCollection and TriggerAfterSaveEvent can repeat
        ' the reload with the same context choice.
        _IgnoreContext = IgnoreContext
        _Append = False

        ' A filled collection ignores later unforced calls, so a changed _Filter has no effect
        ' until a forced fill or until _IsFilled is cleared.
        If _IsFilled = True AndAlso ForceFromDatabase = False Then
            Exit Sub
        End If

        ' A new Filter is built on every call, so the parent-key and context conditions added
        ' below are never written back into _Filter.
        filterToCreate = New Filter(_Schema, BusinessContext)
        If _Filter IsNot Nothing Then
            filterToCreate.Add(_Filter)
        End If
        ' The cache is tried only for a cacheable filter on an unforced call. The database stays
        ' the default source and is switched off only by a non-empty cache result or by a parent
        ' that has a temporary key.
        If filterToCreate.IsCacheable() = True AndAlso ForceFromDatabase = False Then
            shouldFetchFromCache = True
        Else
            shouldFetchFromCache = False
        End If
        shouldFetchFromDatabase = True

        ' For a parent that is not deleted, each join-key pair adds an equality condition on the
        ' target property. The value comes from the parent's source row when that column exists,
        ' otherwise from the parent's property value, or from the source property's default when
        ' no column name is mapped.
        If _ParentObject IsNot Nothing AndAlso _ParentObject.ObjectState <> TIMSS.Enumerations.BusinessObjectState.Deleted Then
            For Each oRelPair As RelationshipPair In _Relationship
                If oRelPair.IsJoinKey Then
                    If String.IsNullOrEmpty(oRelPair.SourceProperty.ColumnName) = False Then

                        'Null key part data should cause empty resultset to be returned, if ...
                        If _ParentObject.SourceRow.Table.Columns.Contains(oRelPair.SourceProperty.ColumnName) Then
                            ' The fill is abandoned in three cases: the parent's UniqueKey is
                            ' blank once its "|" separators are removed (for example "||" for an
                            ' empty three-part key), the converted value is empty, or the row
                            ' column is DBNull. The method then exits with _IsFilled False and the
                            ' list untouched, so the next Fill tries again.
                            If (String.IsNullOrEmpty(_ParentObject.UniqueKey.Replace("|", "")) = True OrElse oRelPair.TargetProperty.SQLValue(_ParentObject.SourceRow(oRelPair.SourceProperty.ColumnName)).Length = 0) OrElse (_ParentObject.SourceRow.IsNull(oRelPair.SourceProperty.ColumnName)) Then
                                _IsFilled = False
                                Exit Sub
                            Else
                                filterToCreate.Add(New FilterItem(oRelPair.TargetProperty, oRelPair.TargetProperty.SQLValue(_ParentObject.SourceRow(oRelPair.SourceProperty.ColumnName))))
                            End If
                        ElseIf _ParentObject.GetPropertyValue(oRelPair.SourceProperty.Name) IsNot Nothing Then
                            ' This branch is reached only when the row lacks the column and the
                            ' property value is not Nothing. A Nothing value adds no condition for
                            ' this pair and does not stop the fill.
                            If (String.IsNullOrEmpty(_ParentObject.UniqueKey.Replace("|", "")) = True OrElse oRelPair.TargetProperty.SQLValue(_ParentObject.GetPropertyValue(oRelPair.SourceProperty.Name)).Length = 0) Then
                                _IsFilled = False
                                Exit Sub
                            Else
                                filterToCreate.Add(New FilterItem(oRelPair.TargetProperty, oRelPair.TargetProperty.SQLValue(_ParentObject.GetPropertyValue(oRelPair.SourceProperty.Name))))
                            End If
                        End If
                    Else

                        'Null key part data should cause empty resultset to be returned, if ...
                        If (String.IsNullOrEmpty(_ParentObject.UniqueKey.Replace("|", "")) = True OrElse oRelPair.SourceProperty.DefaultValue.ToString.Length = 0) Then
                            _IsFilled = False
                            Exit Sub
                        Else
                            ' The default value is converted with the source property's SQLValue,
                            ' while the other branches convert with the target property's.
                            filterToCreate.Add(New FilterItem(oRelPair.TargetProperty, oRelPair.SourceProperty.SQLValue(oRelPair.SourceProperty.DefaultValue)))
                        End If

                    End If
                    ' When an unforced fill meets a parent with a temporary key and the pair maps
                    ' one of the source's key parts (KeyPosition > 0), the database read is turned
                    ' off. A cacheable filter can still be served from the cache.
                    If ForceFromDatabase = False AndAlso _ParentObject.HasTemporaryKey Then
                        If oRelPair.SourceProperty.KeyPosition > 0 Then
                            shouldFetchFromDatabase = False
                        End If
                    End If
                End If
            Next
        End If

        ' An org condition is added only when the schema has the column and the filter SQL does
        ' not already contain "ORG_ID=" or "ORG_ID =" (case-insensitive). For example, a _Filter
        ' that yields "ORG_ID = 'X'" keeps its own value and gets no second condition with
        ' BusinessContext.OrgId.
        If IgnoreContext = False Then
            If _Schema.ContainsColumn("ORG_ID") Then
                If filterToCreate.SQL.Trim(" "c, Environment.NewLine, Convert.ToChar(8)).IndexOf(String.Concat("ORG_ID", "="), StringComparison.OrdinalIgnoreCase) = -1 AndAlso filterToCreate.SQL.Trim(" "c, Environment.NewLine, Convert.ToChar(8)).IndexOf(String.Concat("ORG_ID", " ="), StringComparison.OrdinalIgnoreCase) = -1 Then
                    filterToCreate.Add(New FilterItem(_Schema.Column("ORG_ID"), BusinessContext.OrgId))
                End If
            End If

            ' The same rule applies to ORG_UNIT_ID, using BusinessContext.OrgUnitId.
            If _Schema.ContainsColumn("ORG_UNIT_ID") Then
                If filterToCreate.SQL.Trim(" "c, Environment.NewLine, Convert.ToChar(8)).IndexOf(String.Concat("ORG_UNIT_ID", "="), StringComparison.OrdinalIgnoreCase) = -1 AndAlso filterToCreate.SQL.Trim(" "c, Environment.NewLine, Convert.ToChar(8)).IndexOf(String.Concat("ORG_UNIT_ID", " ="), StringComparison.OrdinalIgnoreCase) = -1 Then
                    filterToCreate.Add(New FilterItem(_Schema.Column("ORG_UNIT_ID"), BusinessContext.OrgUnitId))
                End If
            End If
        End If

        ' While clearing, rows always come from a forced database read, and both the cache and the
        ' temporary-key checks are bypassed.
        If _IsClearing = True Then
            curDataRows = FetchFromDatabase(filterToCreate, True)
        Else
            If shouldFetchFromCache = True Then
                curDataRows = FetchFromCache(filterToCreate)
                ' Only a cache result with rows stops the database read. An empty cache result
                ' falls through to the database.
                If curDataRows.Length > 0 Then
                    shouldFetchFromDatabase = False
                End If
            End If
            If shouldFetchFromDatabase = True Then
                ' For an unforced fill under a new parent in a one-to-many relationship, no query
                ' runs. curDataRows keeps the cache result, or stays Nothing, so nothing is loaded
                ' for it.
                If ForceFromDatabase = False AndAlso ParentObject IsNot Nothing AndAlso ParentObject.IsNewObjectFlag AndAlso Relationship IsNot Nothing AndAlso Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany Then
                Else
                    curDataRows = FetchFromDatabase(filterToCreate, ForceFromDatabase)
                End If
            End If
        End If

        ' A forced fill with Append hands the rows to SynchronizeList. Otherwise FillList receives
        ' them, and Nothing rows skip FillList entirely, leaving the current items in place.
        If ForceFromDatabase AndAlso Append = True Then
            SynchronizeList(curDataRows)
        Else
            If curDataRows IsNot Nothing Then
                FillList(curDataRows, Append)
            End If

        End If

        ' The collection counts as filled even when no rows arrived. _IsClearing is reset so the
        ' next fill goes back to the normal cache/database path.
        _IsFilled = True
        _IsClearing = False
        _ResourcesToBeDeleted = Nothing

    End Sub

    Public Overridable Sub Fill(ByVal UniqueKey As IObjectKey)
        'Overloading in addition to Fill(String) 
        'To deal with multi- column (e.g.composite) 
        'Primary key constraint

        If _Filter Is Nothing Then
            ' Reset discards any earlier conditions, so the collection is narrowed to this key
            ' alone.
            _Filter = New Filter(_Schema, BusinessContext)
        Else
            _Filter.Reset()
        End If

        Dim pkeys As PropertyInfoList = _Schema.PrimaryKey

        ' Key parts are matched to primary-key columns by position. Extra parts are ignored, and a
        ' missing part leaves its column unfiltered; for example, a one-part key on a two-column
        ' key filters only the first column.
        For i As Integer = 0 To pkeys.Count - 1

            If i < UniqueKey.KeyParts.Length Then

                _Filter.Add(pkeys(i).Name, UniqueKey.KeyParts(i))

            End If

        Next


        Fill(True)


    End Sub

    ''' <summary>
    ''' Builds one filter whose text ORs together a parenthesised condition group for each key, for
    ''' example "(group for key A) or (group for key B)", and then loads through Fill(True). An
    ''' empty KeyList adds a FilterItem with empty text.
    ''' </summary>
    Public Overridable Sub Fill(ByVal KeyList() As IObjectKey)

        Dim PrimaryKey As PropertyInfoList

        Dim QueryConditions As Filter

        Dim QueryStr As StringBuilder


        If _Filter Is Nothing Then
            _Filter = New Filter(_Schema, BusinessContext)
        Else
            _Filter.Reset()
        End If

        QueryStr = New StringBuilder()


        PrimaryKey = _Schema.PrimaryKey
        'Loop through all keys
        For Each Key As IObjectKey In KeyList


            ' QueryConditions has no initializer, so it is Nothing only on the first key. The
            ' columns used for all keys are therefore fixed by the first key's part count.
            If QueryConditions Is Nothing Then
                'For the first key, create a single set of SQL conditions and wrap in embedded parentheses
                QueryConditions = New Filter(_Schema, BusinessContext)

                For i = 0 To PrimaryKey.Count - 1

                    If i < Key.KeyParts.Length Then

                        QueryConditions.Add(PrimaryKey(i).Name, Key.KeyParts(i))

                    End If

                Next
                QueryStr.Append("(")
                QueryStr.Append(QueryConditions.WhereClause(False))
                QueryStr.Append(")")
            Else
                'Otherwise, complete with other sets of conditions separated by the or operator and wraped in parentheses
                QueryStr.Append(" or ")
                For i = 0 To PrimaryKey.Count - 1
                    If i < Key.KeyParts.Length Then
                        ' Later keys overwrite the values of the existing filter items by index
                        ' and render the where clause again, instead of creating new items.
                        QueryConditions.Item(i).Value = Key.KeyParts(i)
                    End If
                Next
                QueryStr.Append("(")
                QueryStr.Append(QueryConditions.WhereClause(False))
                QueryStr.Append(")")

            End If

        Next

        'Finally add sets of conditions to an filter that does not wrap conditions in parentheses
        _Filter.Add(New FilterItem(QueryStr.ToString))

        Fill(True)

    End Sub

    ''' <summary>
    ''' A search with no results returns without touching the filter or the list. Otherwise each
    ''' result index becomes an object key and the load goes through the key-array overload.
    ''' </summary>
    Public Overridable Sub Fill(ByVal SearchObject As SearchObject)
        _logger.Debug(BusinessContext, "Entering Fill for SearchObject")
        If SearchObject.Results Is Nothing OrElse SearchObject.Results.Count = 0 Then
            Exit Sub
        End If

        Dim KeyList As ArrayList
        Dim ObjectKeys As IObjectKey()
        Dim idx As Integer

        KeyList = New ArrayList
        For idx = 0 To SearchObject.Results.Count - 1
            KeyList.Add(SearchObject.GetObjectKey(idx))
        Next
        ObjectKeys = CType(KeyList.ToArray(GetType(IObjectKey)), IObjectKey())
        Fill(ObjectKeys)
        _logger.Debug(BusinessContext, "Exiting Fill for SearchObject")
    End Sub

    ''' <summary>
    ''' Builds one key per source item from its source row, using the source schema's primary-key
    ''' columns converted with CStr. Fill(KeyList) maps parts by position, so the source key order
    ''' must match this collection's primary key. An empty source gives a zero-length key array.
    ''' </summary>
    Public Overridable Sub Fill(ByVal SourceCollection As BusinessObjectCollection)
        Dim idx As Integer
        Dim ColumnName As String
        Dim item As ValuePropertyInfo

        Dim PrimaryKey As PropertyInfoList
        Dim EnhancedCount As Integer = SourceCollection.Count
        Dim ObjectKeys(EnhancedCount - 1) As IObjectKey
        For KeyIdx As Integer = 0 To EnhancedCount - 1
            Dim oKey As ObjectKey
            PrimaryKey = SourceCollection.Schema.PrimaryKey
            oKey = New ObjectKey(PrimaryKey.Count)
            For idx = 0 To SourceCollection.Schema.PrimaryKey.Count - 1
                item = DirectCast(PrimaryKey(idx), ValuePropertyInfo)
                ColumnName = item.ColumnName
                oKey.KeyParts(idx) = CStr(SourceCollection.Item(KeyIdx).SourceRow.Item(ColumnName))
            Next
            ObjectKeys(KeyIdx) = oKey
        Next

        Fill(ObjectKeys)


    End Sub

#End Region

#Region "Properties"
    Public ReadOnly Property FilteredCollection() As BusinessObjectCollection
        Get
            ' The filtered view is returned only when it exists and carries a Filter; in every
            ' other case the collection itself is returned.
            If _FilteredCollection IsNot Nothing AndAlso _FilteredCollection.Filter IsNot Nothing Then

                Return _FilteredCollection
            Else
                Return Me
            End If
        End Get
    End Property
#End Region

#Region "Public Methods"

    Public Overridable Sub Refresh(ByVal IgnoreContext As Boolean)
        ' Forces a database reload without Append, so Fill takes the FillList path rather than
        ' SynchronizeList.
        Fill(IgnoreContext, True, False)
    End Sub
    Public Overridable Sub Synchronize(ByVal IgnoreContext As Boolean)
        ' Forces a database reload with Append, which sends the rows to SynchronizeList.
        Fill(IgnoreContext, True, True)
    End Sub

    Public Overridable Function Append(ByVal ItemKey As ObjectKey) As Boolean

        Dim requests As IRequestSet
        Dim results As IResultSet
        Dim data As DataSet
        Dim SQL As StringBuilder

        Dim idx As Integer

        ' A key already in the list counts as success, and no query runs.
        idx = IndexOfKey(ItemKey.ToString)

        If idx >= 0 Then
            Return True
        End If

        SQL = New StringBuilder

        ' The query uses only the key's where clause, with no org context and no cache lookup.
        ' Only the first returned row is appended.
        SQL.Append(SelectClause(Nothing))
        SQL.Append(FromClause())

        SQL.Append(" where ")
        SQL.Append(ItemKey.GetWhereClause(Schema))

        requests = New RequestSet
        requests.Add(New SimpleRequest(Schema.TableName, SQL.ToString, Nothing))


        results = App.GetData(BusinessContext, requests)

        data = results.Unpack()

        If data.Tables(0).Rows.Count > 0 Then
            FillList(New DataRow() {data.Tables(0).Rows(0)}, True)
            Return True
        End If

        Return False

    End Function

    Public Overridable Function Append(ByVal oFilter As Filter, ByVal FetchFromDB As Boolean) As Boolean

        ' A Nothing or empty filter returns Nothing, which the Boolean result turns into False.
        If oFilter IsNot Nothing AndAlso oFilter.Count > 0 Then

            Dim oRows() As DataRow = Nothing

            If FetchFromDB = False Then
                oRows = FetchFromCache(oFilter)
            End If

            ' Unless the caller asks for the database, the cache is tried first. A Nothing or
            ' empty cache result falls back to a forced database read.
            If oRows Is Nothing OrElse oRows.Count = 0 Then
                oRows = FetchFromDatabase(oFilter, True)
            End If

            If oRows.Count > 0 Then

                FillList(oRows, True)

                Return True

            Else

                Return False

            End If

        Else
            Return Nothing
        End If

    End Function

    Public Overridable Function Append(ByVal oFilter As Filter, ByVal MergeFromCache As Boolean, ByVal FetchFromDB As Boolean) As Boolean

        If oFilter IsNot Nothing AndAlso oFilter.Count > 0 Then
            Dim oRows() As DataRow = Nothing

            ' The cache and the database are read independently here, and each result with rows is
            ' appended on its own.
            If MergeFromCache = True Then
                oRows = FetchFromCache(oFilter)
                If oRows.Count > 0 Then FillList(oRows, True)
            End If

            If FetchFromDB = True Then
                oRows = FetchFromDatabase(oFilter, True)
                If oRows.Count > 0 Then FillList(oRows, True)
            End If


        End If


    End Function

    ''' <summary>
    ''' Raises the <b>BeforeValidate</b> event of the business rules engine.
    ''' </summary>
    Public Overridable Sub BeforeValidate()
        ExecuteRule(Me, CollectionBusinessRuleEventEnum.BeforeCollectionValidate)
    End Sub

    ''' <summary>
    ''' Raises the <b>AfterValidate</b> event of the business rules engine.
    ''' </summary>
    Public Overridable Sub AfterValidate()
        ExecuteRule(Me, CollectionBusinessRuleEventEnum.AfterCollectionValidate)
    End Sub
    ''' <summary>
    ''' The BeforeSchemaInitialize rule runs before InitializeSchema. AfterSchemaInitialize is a
    ''' separate public step and is not called here.
    ''' </summary>
    Private Sub SchemaInitialize()

        ExecuteRule(Me, CollectionBusinessRuleEventEnum.BeforeSchemaInitialize)

        InitializeSchema("", "")

    End Sub

    Public Overridable Sub AfterSchemaInitialize()
        ExecuteRule(Me, CollectionBusinessRuleEventEnum.AfterSchemaInitialize)
    End Sub

    Protected Friend Overridable Function Validate() As Boolean
        Dim itemList As List(Of BusinessObject)
        ' The loop runs over a copy, so rules that add or remove items during validation do not
        ' break the enumeration.
        itemList = New List(Of BusinessObject)(Me)
        For Each CurrentItem As BusinessObject In itemList

            ' BeforeValidate runs for every item, but Validate and AfterValidate run only for
            ' dirty ones. The overall result then comes from IsValid, and any exception there is
            ' logged and reported as invalid.
            CurrentItem.BeforeValidate()
            If CurrentItem.IsDirty Then
                CurrentItem.Validate()
                CurrentItem.AfterValidate()
            End If

        Next
        Try
            Return IsValid()
        Catch ex As Exception
            _logger.Error(String.Format("An error occurred during validation: {0}", ex.Message))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pending deletes and commands are discarded first. With a key, only that item is reset and
    ''' reloaded, under a filter narrowed to the key, and the saved filter is restored afterwards.
    ''' Without a key, every non-deleted item is reset and the whole collection is refreshed.
    ''' </summary>
    Public Sub ResetCollection(Optional KeyToReset As ObjectKey = Nothing)

        Dim c_ob As BusinessObject
        Dim UseFilteredRefresh As Boolean
        Dim savedFilter As Filter = Nothing
        If _DeletedObjectTable IsNot Nothing Then _DeletedObjectTable.Clear()
        If _PendingCommands IsNot Nothing Then _PendingCommands.Clear()

        If KeyToReset IsNot Nothing Then
            Dim oSchema As PropertyInfoList = Schema.PrimaryKey
            ' The current conditions are copied before Reset, so the caller's filter can be put
            ' back after the narrowed Synchronize.
            savedFilter = New Filter(_Schema, BusinessContext)
            savedFilter.Add(Filter)
            Filter.Reset()
            For i As Integer = 0 To oSchema.Count - 1
                If i < KeyToReset.KeyParts.Length Then Filter.Add(oSchema(i).Name, KeyToReset.KeyParts(i))
            Next
            UseFilteredRefresh = True
            Dim idx As Integer = IndexOfKey(KeyToReset.ToString)
            ' When the key is not in the list, c_ob stays Nothing and the item can only arrive
            ' through the Synchronize below.
            If idx >= 0 Then c_ob = Me.Item(idx)

            If c_ob IsNot Nothing Then
                c_ob.CancelEdit()
                c_ob.ResetItem()
            End If
        Else
            For Each c_ob In Me
                ' Items whose rows are marked Deleted are skipped during the reset.
                If c_ob.SourceRow.RowState <> DataRowState.Deleted Then
                    c_ob.ResetItem()
                End If
            Next
            ValidationIssueResponses.Clear()
            ValidationIssues.RemoveAll()
        End If
        If UseFilteredRefresh Then
            Synchronize(_IgnoreContext)
            Filter.Reset()
            Filter.Add(savedFilter)
        Else
            Refresh(_IgnoreContext)
        End If
        RaiseEvent AfterCollectionReset()
        ' Issues are cleared after the reload only for a keyed reset or for a top-level collection
        ' with no parent.
        If UseFilteredRefresh OrElse ParentObject Is Nothing Then
            ValidationIssueResponses.Clear()
            ValidationIssues.RemoveAll()
        End If

    End Sub
#End Region

#Region "Protected Internal Methods"
    ''' <summary>
    ''' Clears the queued deletes and commands, and resynchronises from the database when
    ''' RequiresFillAfterSave is set. It then raises the collection's AfterSave once, when at least
    ''' one row is neither detached nor deleted, and finally calls each non-deleted item's own
    ''' after-save handling.
    ''' </summary>
    Protected Friend Sub TriggerAfterSaveEvent(ByVal Saved As Boolean)
        Dim bIsInsertedTest As Boolean
        If _DeletedObjectTable IsNot Nothing Then
            _DeletedObjectTable.Clear()
        End If
        If _PendingCommands IsNot Nothing Then
            _PendingCommands.Clear()
        End If
        If RequiresFillAfterSave = True Then
            Synchronize(_IgnoreContext)
        End If

        For Each draftchild As BusinessObject In Me
            If draftchild.SourceRow.RowState <> DataRowState.Detached AndAlso draftchild.SourceRow.RowState <> DataRowState.Deleted Then
                RaiseEvent AfterSave(Saved)
                Exit For
            End If

        Next

        ' Under mock data, items whose MODOPER column is null or empty have their UniqueKey
        ' registered against their Guid. This check runs only when the table has that column.
        If MockDataManager.MockDataEnabled Then
            bIsInsertedTest = Not Table Is Nothing AndAlso Table.Columns.Contains("MODOPER")
        End If

        For Each c_ob As BusinessObject In Me
            If c_ob.SourceRow.RowState <> DataRowState.Deleted Then
                c_ob.TriggerAfterSaveEvent(Saved)
                If bIsInsertedTest AndAlso (c_ob.SourceRow.Item("MODOPER") Is DBNull.Value OrElse String.IsNullOrEmpty(CStr(c_ob.SourceRow.Item("MODOPER")))) Then
                    MockDataManager.SetMockDataUniqueKey(c_ob.Guid, c_ob.UniqueKey)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike the after-save event, the collection's BeforeSave is raised once for each added or
    ''' modified item. Cancel is passed ByRef so any handler can set it, and the remaining items are
    ''' still visited after it is set.
    ''' </summary>
    Protected Friend Sub TriggerBeforeSaveEvent(ByRef Cancel As Boolean)
        For Each draftChild As BusinessObject In Me
            If draftChild.SourceRow.RowState <> DataRowState.Unchanged AndAlso draftChild.SourceRow.RowState <> DataRowState.Detached AndAlso draftChild.SourceRow.RowState <> DataRowState.Deleted Then
                RaiseEvent BeforeSave(Cancel)
            End If
            If draftChild.SourceRow.RowState <> DataRowState.Deleted Then
                draftChild.TriggerBeforeSaveEvent(Cancel)
            End If
        Next
        If Cancel = True Then Exit Sub

    End Sub
#End Region

#Region "Public Methods"

    Public Overridable Function IsValid() As Boolean
        ' Only ErrorCount decides validity, so issues that do not count as errors leave the
        ' collection valid.
        If ValidationIssues.ErrorCount = 0 Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region "Private methods"

    Private Function HasDeleted() As Boolean
        ' Every table in Dataset is scanned, so a Deleted row in any of them counts.
        For Each datatable As DataTable In Me.Dataset.Tables
            For Each datarow As DataRow In datatable.Rows
                If datarow.RowState = DataRowState.Deleted Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    Public Sub RemovePendingCommands()
        If _PendingCommands IsNot Nothing Then
            _PendingCommands.Clear()
        End If

        ' The clear is applied recursively through each item's child collections.
        For Each oBo As BusinessObject In Me

            For Each oChild As BusinessObjectCollection In oBo.Children.Values

                oChild.RemovePendingCommands()

            Next

        Next

    End Sub


    Public Overridable Function Save() As Boolean
        _logger.Debug(BusinessContext, "Executing Save()")
        Dim Results As IResultSet = Nothing
        Dim Cancel As Boolean = False
        Dim fShouldSave As Boolean = False
        ' Duplicate and database-error issues from an earlier save are removed before validation
        ' so they cannot block IsValid. They are gathered into a separate list first, so the
        ' removal does not change the collection being enumerated.
        If _ValidationIssues IsNot Nothing Then
            Dim duplicateOrErrorIssues As IssuesCollection = New IssuesCollection
            For Each oIssueBase As IssueBase In _ValidationIssues
                If TypeOf oIssueBase Is DuplicateObjectIssue OrElse TypeOf oIssueBase Is DatabaseErrorIssue Then
                    duplicateOrErrorIssues.Add(oIssueBase)
                End If
            Next
            For Each issue As IssueBase In duplicateOrErrorIssues
                _ValidationIssues.Remove(issue)
            Next

        End If

        ' Of the earlier pending commands, only DeleteRequests survive. The rest are built again
        ' by GetCommands below.
        If _PendingCommands IsNot Nothing Then
            Dim requestsToRemove As RequestSet = New RequestSet
            For Each request As BaseRequest In _PendingCommands
                If TypeOf request IsNot DeleteRequest Then
                    requestsToRemove.Add(request)
                End If
            Next
            For Each request As BaseRequest In requestsToRemove
                _PendingCommands.Remove(request)
            Next
        End If
        BeforeValidate()
        ' Validation and the before-save events run only when something is dirty or deleted.
        ' Commands are still requested from GetCommands either way.
        If IsDirty OrElse HasDeleted() Then
            GetRelatedObjects()
            Validate()
            AfterValidate()
            fShouldSave = True
        End If


        If IsValid() Then
            If fShouldSave Then TriggerBeforeSaveEvent(Cancel)
            If Cancel Then
                _logger.Warn(BusinessContext, "User intensionally cancelled the save")
                Return False
            End If
            If _PendingCommands Is Nothing Then
                _PendingCommands = New RequestSet
            End If

            _PendingCommands.Add(GetCommands())
            ' With nothing to send, the save counts as failed rather than as a no-op success.
            If _PendingCommands.Count = 0 Then
                _logger.Error(BusinessContext, "Cannot complete the save as _PendingCommands.Count == 0 ")
                Return False
            Else
                If _PendingCommands.Count > 0 Then
                    ' Duplicate requests are removed before sending. A ConcurrencyException
                    ' becomes a DatabaseErrorIssue, and the pending commands are kept; other
                    ' exceptions propagate to the caller.
                    _PendingCommands = RemoveDuplicateRequests(_PendingCommands)
                    Try
                        Results = SaveData(BusinessContext, _PendingCommands)
                    Catch ex As ConcurrencyException
                        _ValidationIssues.Add(New DatabaseErrorIssue(ex.Message))
                        _logger.Error(BusinessContext, String.Format("Database concurrency issue found. Review the SQL log: {0}", ex.Message))
                        Return False
                    End Try

                    ' The per-row results decide success, and AcceptChanges runs only when every
                    ' reported row passed.
                    Dim saveResult As Boolean = Save(Results)
                    If saveResult Then
                        AcceptChanges()
                        Return True
                    Else
                        _logger.Error(BusinessContext, "Database error found. Review the SQL log")
                        Return False
                    End If
                End If

            End If

        Else
            _logger.Debug(BusinessContext, "Cannot complete the save as collection is invalid")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the first result table, which must have Message and Success columns. The first row
    ''' with Success False and a non-empty message records an issue and returns False. A row with
    ''' Success False but an empty message is treated as success.
    ''' </summary>
    Public Overridable Function Save(ByVal theResults As IResultSet) As Boolean


        Dim saveSuccess As Boolean = True
        If theResults Is Nothing Then
            Return False
        End If

        For Each row As DataRow In theResults.Unpack.Tables(0).Rows

            Dim errorMessage As String = CStr(row("Message"))
            If row("Success") = False AndAlso errorMessage.Length > 0 Then
                ' A row whose lowercased message equals Name followed by " error" is skipped
                ' without recording an issue.
                If errorMessage.ToLower = [String].Format("{0} error", Name) Then Continue For
                If errorMessage.Contains("Cannot insert duplicate key in object") Then
                    'Get specific object's Guid, name, key
                    If GetDuplicateObject() IsNot Nothing Then

                        _ValidationIssues.Add(New DuplicateObjectIssue(GetDuplicateObject()))

                    Else

                        If Count = 1 Then
                            _ValidationIssues.Add(New DuplicateObjectIssue(Me(0)))
                        Else

                            If Me.Where(Function(oItem) oItem.IsNewObjectFlag).Count = 1 Then
                                _ValidationIssues.Add(New DuplicateObjectIssue(Me.Where(Function(oItem) oItem.IsNewObjectFlag).FirstOrDefault))
                            Else
                                'Cannot locate Guid to add duplicate issue
                                _ValidationIssues.Add(New DuplicateObjectIssue(Nothing))
                            End If
                        End If

                    End If
                Else
                    _ValidationIssues.Add(New DatabaseErrorIssue(errorMessage))
                End If
                _logger.Error(BusinessContext, String.Format("Database error: {0}", errorMessage))
                Return False

            End If
        Next
        Return saveSuccess
    End Function

    ''' <summary>
    ''' After-save events fire before _Dataset.AcceptChanges because TriggerAfterSaveEvent checks
    ''' row states. AcceptChanges removes Deleted rows and marks the rest Unchanged, which would
    ''' alter those checks.
    ''' </summary>
    Public Function AcceptChanges() As Boolean
        _ValidationIssues.RemoveAll()
        If ResourcesToBeDeleted.Count > 0 Then

            FileOperation.DeleteServerResources(ResourcesToBeDeleted)
            ClearSystemResourceToBeDeletedOnSave()
        End If

        TriggerAfterSaveEvent(True)
        _Dataset.AcceptChanges()
        _PendingCommands.Clear()
        _DeletedObjectTable.Clear()

        Return True
    End Function

    ''' <summary>
    ''' Undoes pending deletions. Each deleted object's row is restored with RejectChanges and put
    ''' back into the list through MyBase.Add. Child collections are restored recursively, and the
    ''' queued DeleteRequests are dropped, which is the opposite of Save keeping only those.
    ''' </summary>
    Protected Friend Sub RestoreDeletes()
        Dim deletedObj As BusinessObject
        Dim deleteCmdList As RequestSet

        For Each deletedObj In _DeletedObjectTable.Values

            deletedObj.SourceRow.RejectChanges()
            MyBase.Add(deletedObj)

        Next


        For Each c_ob As BusinessObject In Me
            c_ob.RestoreDeletes()
        Next


        If _PendingCommands IsNot Nothing Then
            ' Delete commands are gathered into a separate set first, so _PendingCommands is not
            ' changed while it is being enumerated.
            deleteCmdList = New RequestSet
            For Each cmd As BaseRequest In _PendingCommands
                If TypeOf cmd Is DeleteRequest Then deleteCmdList.Add(cmd)
            Next
            For Each cmd As BaseRequest In deleteCmdList
                _PendingCommands.Remove(cmd)
            Next
        End If

        _DeletedObjectTable.Clear()

    End Sub

#End Region

#End Region

End Class
End Namespace
