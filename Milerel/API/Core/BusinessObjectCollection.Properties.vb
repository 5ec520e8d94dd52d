' Keeps a list of business objects in step with a DataTable held in a DataSet, and supplies its
' sorting, removal, dirty tracking, prefetching and data-services mapping. A child collection, one
' with a parent object, does not own its fill control or validation issues: it hands those back to
' its parent's container, so a whole object tree shares one of each. Schema is loaded lazily into
' a shared schema collection keyed by the list type's full name. Table and Filter read the cached
' _Schema field, so Schema has to be resolved before either is first used. Removing persisted
' objects queues delete commands, and those commands are passed up to the parent container so the
' parent's save carries them.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports Milerel.API.Core
Imports TIMSS.Cache
Imports System.Collections.ObjectModel
Imports TIMSS.Interfaces
Imports TIMSS.Enumerations
Imports Milerel.API.Core.Validation
Imports System.Reflection
Imports TIMSS.SqlObjects
Imports Milerel.Logging
Imports TIMSS.OrderBy
Imports Milerel.DataServices.Common.ServiceInfoDefinition
Imports Milerel.DataAccess

Namespace API.Core
    Partial Public MustInherit Class BusinessObjectCollection
        Inherits List(Of BusinessObject)
        Implements ITypedList, IXmlSerializable, ISerializable, IDisposable

        ''' <summary>
        ''' Hands off to the IndexOf overload that takes a descriptor and a key, and returns
        ''' whatever index that overload reports.
        ''' </summary>
        Protected Function FindCore(ByVal p As PropertyDescriptor, ByVal key As Object) As Integer
            Return IndexOf(p, key)
        End Function

        Protected ReadOnly Property IsSortedCore As Boolean
            Get
                Return _IsSorted
            End Get
        End Property

        ''' <summary>
        ''' Only the first sort property sets the reported direction; later entries are ignored
        ''' here.
        ''' </summary>
        Protected ReadOnly Property SortDirectionCore As ListSortDirection
            Get
                If SortProperties.Count = 0 Then
                    ' With no sort properties, Ascending is reported as the default.
                    Return ListSortDirection.Ascending
                Else
                    Return SortProperties.Item(0).SortDirection
                End If
            End Get
        End Property

        Protected ReadOnly Property SortPropertyCore As System.ComponentModel.PropertyDescriptor
            Get
                If SortProperties.Count = 0 Then
                    Return Nothing
                Else
                    ' Matches the first sort property's name against the cached descriptors for
                    ' _ItemType, ignoring case. The result is Nothing when no descriptor has that
                    ' name.
                    Return [Global].App.TypeCache.GetProperties(_ItemType).Find(SortProperties.Item(0).PropertyName, True)
                End If
            End Get
        End Property

        Protected ReadOnly Property SupportsSortingCore As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Sub ClearItems()
            ' The clearing flag is set last and stays set until something resets it through
            ' IsClearing.
            Me.Clear()
            Me._IsFilled = False
            Me._IsClearing = True
        End Sub
#Region " Events "
        Public Event DuplicateCustomerExistsValidationIssueAdded As DuplicateCustomerExistsValidationIssueAddedEventHandler
        Public Event MultipleSolicitorExistsValidationIssueAdded As MultipleSolicitorExistsValidationIssueAddedEventHandler
        Public Event CertificationExpirationIssueAdded As CertificationExpirationIssueAddedEventHandler
        Public Event DuplicateCustomerToProspectExistsValidationIssueAdded As DuplicateCustomerToProspectExistsValidationIssueAddedEventHandler
        ''' <summary>
        ''' Event that signals that an collection instance has been reset (used by binding engine)
        ''' </summary>
        ''' <remarks></remarks>
        Public Event AfterCollectionReset As AfterCollectionResetEventHandler

#End Region
        ''' <summary>
        ''' Called by the database manager to finish insert
        ''' </summary>
        ''' <param name="value"></param>
        ''' <remarks></remarks>
        Protected Friend Overridable Sub OnInsertComplete(ByVal value As BusinessObject)
            Try
                ' Sets the container first, so the object already belongs to this collection while
                ' its row is being placed.
                value.Container = Me


                Dim Row As DataRow = value.SourceRow
                Dim Table As DataTable = Me.Table
                ' There are three cases. If the row is already in this table's Rows, its changes
                ' are accepted. If it belongs to this table but is not yet in Rows, it is added.
                ' If it belongs to another table, ImportRow adds a copy of it here.
                If Table Is Row.Table Then
                    Dim Index As Integer = Table.Rows.IndexOf(Row)
                    If Index > -1 Then
                        ' The row is already in Rows, so its pending changes are accepted instead
                        ' of adding it a second time.
                        Table.Rows(Index).AcceptChanges()
                    Else
                        Table.Rows.Add(Row)
                    End If
                Else
                    Table.ImportRow(Row)
                End If
                ' Defaults are applied only after the row has been placed in the table.
                value.SetDefaults()
            Catch ex As Exception
                ' The error is logged with the object's key and then rethrown, so the caller still
                ' sees the failure.
                _logger.[Error](BusinessContext, $"Exception occurred in OnInsertComplete for object : {value.UniqueKey} {Environment.NewLine}", ex)
                Throw
            End Try
        End Sub

        Public Sub RemoveAll()
            _logger.Debug(BusinessContext, "Entering RemoveAll()")
            Dim ItemCount As Integer = Me.Count
            If ItemCount > 0 Then
                ' Nothing is removed when the relationship is many-to-many. A root collection has
                ' no Relationship, so it always takes the removal path.
                If Relationship Is Nothing OrElse Relationship.RelationshipType <> RelationshipTypeEnum.ManyToMany Then
                    ' Items are removed from the end so the indexes still to be visited do not
                    ' shift. With three items, the order is 2, 1, 0.
                    For index As Integer = ItemCount - 1 To 0 Step -1
                        RemoveAt(index)
                    Next
                End If
            End If
            _logger.Debug(BusinessContext, "Exiting RemoveAll()")
        End Sub

        Protected Sub OnRemove(ByVal bo As BusinessObject)
            _logger.Debug(BusinessContext, $"Entering OnRemove for item : {bo.UniqueKey}")
            ' The object's own children are removed first, and its validation issues are dropped
            ' before the delete is recorded.
            bo.RemoveAll()
            Me.ValidationIssues.Remove(bo)
            'copy the object to be deleted to the deletedobjecttable hash table
            If Not bo Is Nothing Then
                ' Only rows that are already stored get a delete command: the object is not new,
                ' and its row is neither detached nor already deleted. New objects are just
                ' deleted from the table below.
                If Not bo.IsNewObjectFlag AndAlso bo.SourceRow.RowState <> DataRowState.Detached AndAlso Not bo.SourceRow.RowState = DataRowState.Deleted Then
                    Dim OldKey As String = GetKey(bo.SourceRow, False)
                    ' The same key is recorded only once, so removing an object a second time does
                    ' not add a duplicate entry.
                    If Not _DeletedObjectTable.ContainsKey(OldKey) Then _DeletedObjectTable.Add(OldKey, bo)
                    If (_PendingCommands Is Nothing) Then _PendingCommands = New DataAccess.RequestSet
                    _PendingCommands.Add(bo.GetDeleteCommand(False))
                    ' Runs after the delete command has been queued, so the set passed to the
                    ' parent already contains it.
                    OnRemoveBusinessObjectCollection(bo)
                End If
                ' The row is deleted whether or not a command was queued. For a row in the Added
                ' state, DataRow.Delete takes the row out of the table at once.
                bo.SourceRow.Delete()
            End If
            _logger.Debug(BusinessContext, "Exiting OnRemove")
        End Sub
        Private Sub OnRemoveBusinessObjectCollection(ByVal value As BusinessObject)
            If (Not value.ParentObject Is Nothing) Then
                'get the parents businessobjectcollection
                Dim bc As BusinessObjectCollection = value.ParentObject.Container
                'add the businessobjectcollection to the pendingcommands if there are any child objects listed for cascading deletes
                If (bc._PendingCommands Is Nothing) Then bc._PendingCommands = New DataAccess.RequestSet
                ' This collection's pending commands are added to the parent container's set, so
                ' the parent's save carries the child deletes.
                bc._PendingCommands.Add(_PendingCommands)
            End If
        End Sub

        ''' <summary>
        ''' Looks for a duplicate UniqueKey in this collection first, then goes down into every
        ''' child collection of every item. It returns the first object FindAll gives for the
        ''' duplicated key. For keys A, B, A, the first A is found twice, so the first match for A
        ''' is returned.
        ''' </summary>
        Public Function GetDuplicateObject() As BusinessObject
            For Each bo As BusinessObject In Me
                If FindAll("UniqueKey", bo.UniqueKey).Length > 1 Then
                    Return FindAll("UniqueKey", bo.UniqueKey)(0)
                End If
            Next
            For Each bo As BusinessObject In Me
                ' The search goes depth first through the children. The first child collection
                ' that reports a duplicate decides the result.
                For Each bc As BusinessObjectCollection In bo.Children.Values
                    If bc.GetDuplicateObject IsNot Nothing Then
                        Return bc.GetDuplicateObject
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Passes a list of filters to the batch execution.
        ''' </summary>
        ''' <param name="oFilter"></param>
        ''' <remarks></remarks>
        Public Sub PrefetchData(ByVal oFilter As Filter)

            'The batch execution in Dataservices.DataCommon only allows for one Select statement, to 
            'ensure we don't break that, we'll make sure the filter is cacheable and killer, before we use batch execution

            'However, DB2 doesn't like the set options, plus the predictive nature of the sets, don't make sense for non-killer objects
            If FillControl.Count > 0 AndAlso Not oFilter Is Nothing AndAlso oFilter.IsCacheable Then

                'Restricted the number of fill controls to 25 , in Dataservices config file
                Dim qrc As New QueryRequestCollection
                ' Adds the requests derived from the filter to qrc. If none are added, nothing is
                ' sent and the fill control is left as it is.
                AppendPrefetchRequests(qrc, oFilter)
                'build a collection of outstanding data requests that can be sent to the server in one pass                

                If qrc.Count > 0 Then

                    ' All requests go to the server in one batch call. Results that are null or
                    ' failed are skipped without error, and each successful DataSet is copied into
                    ' the cache.
                    Dim r As QueryResultCollection = [Global].App.GetDataBatchExecution(Me.BusinessContext, qrc)
                    For Each qr As IQueryResult In r
                        If (Not qr Is Nothing) AndAlso qr.Success Then
                            CopyPrefetchedDataToCache(qr.DataSet, String.Empty)
                        End If
                    Next

                    'Clear the fill control so we don't re-execute the same statements when the subobject collections are filled
                    ClearFillControl()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Removes entries by property path, working from the last index down so the indexes stay
        ''' valid while the collection shrinks.
        ''' </summary>
        Private Sub ClearFillControl()
            'Need to also remove those sub collections from the FillControl, otherwise they have already been "filled" and will not be prefetched in the future. 
            For index As Integer = FillControl.Count - 1 To 0 Step -1
                FillControl.Remove(FillControl(index).PropertyPath)
            Next
        End Sub

        Public Overridable ReadOnly Property IsDirty() As Boolean
            Get
                'return if view 
                If Me.Schema.DatabaseObjectType = DatabaseObjectTypeEnum.View Then
                    Return False
                End If
                Dim originalState As Boolean = False
                ' Any pending deletion makes the collection dirty, so the item scan is skipped.
                If _DeletedObjectTable.Count > 0 Then
                    Return True
                End If
                ' Items are checked in parallel. Break stops new iterations from being scheduled,
                ' but iterations already running can still set the flag. Every write sets it to
                ' True, so concurrent writes always agree.
                Parallel.ForEach(Me, Sub(bo As BusinessObject, ls As ParallelLoopState)
                                         If bo.IsDirty Then
                                             originalState = True
                                             ls.Break()
                                         End If
                                     End Sub)
                Return originalState
            End Get
        End Property

        Public Property MaximumRows() As Integer
            Get
                Return Me._MaximumRows
            End Get
            Set(ByVal value As Integer)
                Me._MaximumRows = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                Me._Name = value
            End Set
        End Property

        Public Property FillMode() As CollectionFillModeEnum
            Get
                Return _FillMode
            End Get
            Set(ByVal value As CollectionFillModeEnum)
                _FillMode = value
            End Set
        End Property

        Public Property IsFilled() As Boolean
            Get
                Return _IsFilled
            End Get
            Set(ByVal value As Boolean)
                _IsFilled = Value
            End Set
        End Property

        Public ReadOnly Property FillControl() As FillControlCollection
            Get

                ' Only a root collection creates a FillControl, built lazily with its own schema.
                ' A child returns the one from its parent's container, so one instance serves the
                ' whole tree.
                If _ParentObject Is Nothing Then
                    If _FillControl Is Nothing Then
                        _FillControl = New FillControlCollection(Schema, Me.BusinessContext)
                    End If
                    Return _FillControl
                Else
                    Return _ParentObject.Container.FillControl
                End If

            End Get
        End Property

        Public ReadOnly Property ParentObject() As BusinessObject
            Get
                Return _ParentObject
            End Get
        End Property

        Public ReadOnly Property Relationship() As Relationship
            Get
                ' A root collection has no relationship. A child gets an empty Relationship on
                ' first read, and its join pairs have to be filled in elsewhere.
                If _ParentObject Is Nothing Then
                    Return Nothing
                Else
                    If _Relationship Is Nothing Then
                        _Relationship = New Relationship
                    End If
                    Return _Relationship
                End If
            End Get
        End Property

        Public ReadOnly Property Schema() As Schema
            Get
                ' If the shared schema collection has no entry for this list type,
                ' SchemaInitialize is called to add it. The entry is then cached in _Schema, and
                ' later reads do not look it up again.
                If Not _Schemas.Contains(_List.FullName) Then
                    SchemaInitialize()
                End If
                If _Schema Is Nothing Then
                    _Schema = _Schemas(_List.FullName)
                End If
                Return _Schema
            End Get
        End Property

        Public ReadOnly Property Dataset() As DataSet
            Get
                Return _Dataset
            End Get
        End Property

        Protected Friend ReadOnly Property Table() As DataTable
            Get
                ' Resolved once, using the _Schema field directly, so Schema must have been read
                ' or _Schema set before the first call. An existing table with the schema's name
                ' in the DataSet is reused; otherwise one is taken from the schema cache and
                ' added.
                If _Table Is Nothing Then
                    If _Dataset.Tables.Contains(_Schema.TableName) Then
                        _Table = _Dataset.Tables(_Schema.TableName)
                    Else
                        _Table = [Global].App.SchemaCache.GetSchema(_Schema)
                        _Dataset.Tables.Add(_Table)
                    End If
                End If
                Return _Table
            End Get
        End Property


        Public Overridable ReadOnly Property ValidationIssues() As Validation.IssuesCollection
            Get
                ' A child collection takes its parent object's issues collection the first time
                ' this is read, so issues build up at the top of the tree.
                If _ValidationIssues Is Nothing Then
                    If _ParentObject Is Nothing Then
                        _ValidationIssues = New Validation.IssuesCollection(Me)
                    Else
                        _ValidationIssues = _ParentObject.ValidationIssues
                    End If
                End If
                Return _ValidationIssues
            End Get
        End Property

        Public ReadOnly Property Schemas() As SchemaCollection
            Get
                Return Me._Schemas
            End Get
        End Property

        Public ReadOnly Property Filter() As Filter
            Get
                If _Filter Is Nothing Then
                    _Filter = New Filter(_Schema, Me.BusinessContext)
                ElseIf Not _Filter Is Nothing AndAlso _Filter.Count = 0 AndAlso _Filter.Schema Is Nothing Then
                    _Filter = New Filter(_Schema, Me.BusinessContext)
                End If
                Return _Filter
            End Get
        End Property

        Public Property IsClearing As Boolean
            Get
                Return _IsClearing
            End Get
            Set(ByVal value As Boolean)
                _IsClearing = value
            End Set
        End Property

        Public ReadOnly Property SortProperties() As SortPropertyInfoCollection
            Get
                If _SortProperties Is Nothing Then
                    _SortProperties = New SortPropertyInfoCollection
                End If
                Return _SortProperties
            End Get
        End Property

        Public ReadOnly Property ItemType() As Type
            Get
                Return _ItemType
            End Get
        End Property

        Public ReadOnly Property DatabaseWhereClause As String
            Get
                DatabaseWhereClause = _DatabaseWhereClause
            End Get
        End Property

        Public Function GetSortedList(ByVal ParamArray SortPropertyInfo As SortPropertyInfo()) As List(Of BusinessObject)
            ''Do the sorting of the collection, this method will make sure that the sort expressions
            ' are parsed and executed correctly. This method will not change the datasource'

            Me.SortProperties.Clear()
            Me.SortProperties.AddRange(SortPropertyInfo)

            ' Every comparison goes through BusinessObject's GetSortKey property, found by exact
            ' name. Only the first entry's direction is passed to the comparer, and reading
            ' Item(0) needs at least one entry.
            Dim pd As PropertyDescriptor = [Global].App.TypeCache.GetProperties(GetType(BusinessObject)).Find("GetSortKey", False)
            Dim pc As New PropertyComparer(Of BusinessObject)(pd, Me.SortProperties.Item(0).SortDirection)
            ' Sorts a copy, so the collection's own order does not change.
            Dim bl As New List(Of BusinessObject)(Me)
            bl.Sort(pc)
            Return bl
        End Function

        Public Function GetSortedList(ByVal PropertyName As String, ByVal SortDirection As ListSortDirection) As List(Of BusinessObject)
            Dim SortString As String = PropertyName
            If SortDirection = ListSortDirection.Descending Then
                SortString = SortString & " DESC"
            ElseIf SortDirection = ListSortDirection.Ascending Then
                SortString = SortString & " ASC"
            End If
            ' Wraps the name and the direction into a single-entry call to the overload above.
            Return GetSortedList(New SortPropertyInfo() {New SortPropertyInfo(PropertyName, SortDirection)})
        End Function

        ''' <summary>
        ''' Builds the text after "where " for a fresh filter. The filter combines the collection's
        ''' filter, the parent join keys and, unless IgnoreContext is set, the org and org unit of
        ''' the context. For "select ... where A = 1" the result is "A = 1". With no "where", the
        ''' result is an empty string.
        ''' </summary>
        Private Function GetFilter(ByVal IgnoreContext As Boolean) As String
            Dim oFilter As New Filter(_Schema, Me.BusinessContext)

            If Not _Filter Is Nothing Then
                oFilter.Add(_Filter)
            End If
            If Not _ParentObject Is Nothing Then
                ' Reads the _Relationship field directly, so for a child the relationship pairs
                ' must already be filled.
                For Each rp As RelationshipPair In _Relationship
                    If rp.IsJoinKey Then
                        ' For each join-key pair, the target column is matched to the parent row's
                        ' value in the source column, converted through SQLValue.
                        oFilter.Add(New FilterItem(rp.TargetProperty, rp.TargetProperty.SQLValue(_ParentObject.SourceRow.Item(rp.SourceProperty.ColumnName))))
                    End If
                Next
            End If

            If Not IgnoreContext Then
                If _Schema.ContainsColumn("ORG_ID") Then
                    oFilter.Add(New FilterItem(_Schema.Column("ORG_ID"), Me.BusinessContext.OrgId))
                End If
                If _Schema.ContainsColumn("ORG_UNIT_ID") Then
                    oFilter.Add(New FilterItem(_Schema.Column("ORG_UNIT_ID"), Me.BusinessContext.OrgUnitId))
                End If
            End If

            Dim sqlCmd As String
            ' The match is case-sensitive, so an upper-case WHERE is not found and the result is
            ' empty.
            If oFilter.SQL.IndexOf("where") > -1 Then
                sqlCmd = oFilter.SQL.Substring(oFilter.SQL.IndexOf("where ") + 6)
            Else
                sqlCmd = ""
            End If

            If sqlCmd.IndexOf("getdate()") > -1 Then
                ' Each getdate() becomes a quoted literal of the server's date, formatted as a
                ' short date in the current culture, so the clause no longer depends on the
                ' database clock.
                Dim GetdateString As String = CStr("'" & [Global].App.ServerDateTime.Date.ToShortDateString & "'")
                sqlCmd = sqlCmd.Replace("getdate()", GetdateString)
            End If

            Return sqlCmd
        End Function

#Region "DataServices"
        Protected Shared Function GetDataServicesEntity(ByVal EntityName As String, ByVal DataModelNameSpace As String) As Entity
            ' Matches the entity name exactly within the given namespace's service information. If
            ' several entities share the name, the first wins; if none match,
            ' InvalidEntityException is thrown.
            Dim TheEntity As Entity = (From e As Entity In [Global].ServiceInformation(DataModelNameSpace).Entities
                                     Where e.Name = EntityName).FirstOrDefault()

            If (TheEntity Is Nothing) Then
                Throw New Milerel.DataServices.Common.Exceptions.InvalidEntityException(EntityName)
            End If

            Return TheEntity
        End Function

        Protected Shared Function GetDataServicesProperty(ByVal TheEntity As Entity, ByVal PropertyName As String) As [Property]
            ' Matches the property name exactly. If nothing matches,
            ' InvalidFilterParameterException is thrown.
            Dim TheProperty As [Property] = (From p As [Property] In TheEntity.Properties
                                     Where p.Name = PropertyName).FirstOrDefault()

            If (TheProperty Is Nothing) Then
                Throw New Milerel.DataServices.Common.Exceptions.InvalidFilterParameterException(PropertyName)
            End If
            Return TheProperty
        End Function
        Protected Shared Function GetDataServicesOperator(ByVal Input As String) As QueryOperatorEnum
            Try
                Dim work As String = Input.ToLower()
                ' The two operators containing spaces are matched by hand, since Enum.Parse cannot
                ' match them. For example, "IS NULL" lowercases to "is null" and gives IsNull.
                Select Case work
                    Case "is null"
                        Return QueryOperatorEnum.IsNull
                    Case "is not null"
                        Return QueryOperatorEnum.IsNotNull
                    Case Else
                        ' Other text is parsed against the enum names ignoring case. Any failure
                        ' here, or in ToLower on Nothing, falls back to IsEqualTo.
                        Return [Enum].Parse(GetType(QueryOperatorEnum), Input, True)
                End Select
            Catch ex As Exception
                Return QueryOperatorEnum.IsEqualTo
            End Try
        End Function

        Protected Shared Function GetDataServicesExpressionOperator(ByVal Input As String) As ExpressionOperatorEnum
            Try
                ' Unrecognised text falls back to And instead of throwing.
                Return [Enum].Parse(GetType(ExpressionOperatorEnum), Input, True)
            Catch ex As Exception
                Return ExpressionOperatorEnum.And
            End Try
        End Function

        Protected Shared Function GetAPIListProperty(ByVal BOItem As BusinessObject, ByVal PropertyName As String) As BusinessObjectCollection
            'given a complex property as N.X drill down to find X.
            'need to add the type (CR/MI) section of the path.
            'public object in iMilerel.Roles (MasterItem -> iMilerel)
            Dim BOList As BusinessObjectCollection = Nothing

            Dim CurrentObject As BusinessObject = BOItem
            ' The first segment of the path is skipped and the walk starts at BOItem. For "N.X",
            ' property X of BOItem is read. A path with one segment does no walk and returns
            ' BOItem's own container.
            Dim PropertyNames() As String = PropertyName.Split(".")
            If PropertyNames.Length > 0 Then
                For counter As Integer = 1 To PropertyNames.Length - 1
                    CurrentObject = CurrentObject.GetPropertyValue(PropertyNames(counter))
                    ' A Nothing at any step ends the walk, and the method then returns Nothing.
                    If CurrentObject Is Nothing Then
                        Exit For
                    End If
                Next
            End If
            If (CurrentObject Is Nothing) Then
                BOList = Nothing
            Else
                ' The result is the container of the last object reached, not that object itself.
                BOList = CurrentObject.Container
            End If
            Return BOList

        End Function
        Protected Shared Function BuildDataServicesReturnArray(ByVal BOItem As BusinessObject, ByVal SearchParams As Milerel.DataServices.Common.Interfaces.MilerelApiParams, ByVal EntityGUID As String) As Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValues
            Dim ReturnArray As New Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValues
            ' Resolving the result table here throws early if its name is unknown, even though
            ' each column resolves its own entity later.
            Dim TheEntity As Entity = GetDataServicesEntity(SearchParams.ResultTableName, SearchParams.AssemblyName)
            Dim ApiPropertyName As String
            Dim BOList As BusinessObjectCollection
            Dim TheProperty As [Property]

            For Each resultCol As Milerel.DataServices.Common.Interfaces.ResultColumnType In SearchParams.ResultColumnNames
                If String.IsNullOrEmpty(resultCol.TableName) Then
                    ' A column with no table name is a constant. When expanding it is set to 1;
                    ' otherwise it takes the column's ConstantValue.
                    If SearchParams.IsExpanding Then
                        ReturnArray.Add(New Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValue(resultCol.ColumnName, 1))
                    Else
                        ReturnArray.Add(New Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValue(resultCol.ColumnName, resultCol.ConstantValue))
                    End If
                Else
                    ' The entityguid column is matched ignoring case and is filled from the
                    ' supplied GUID, not from a property.
                    If (resultCol.ColumnName.ToLower() = "entityguid") Then
                        ReturnArray.Add(New Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValue(resultCol.ColumnName, EntityGUID))
                    Else
                        TheEntity = GetDataServicesEntity(resultCol.TableName, SearchParams.AssemblyName)
                        TheProperty = GetDataServicesProperty(TheEntity, resultCol.ColumnName)
                        ApiPropertyName = TranslateEntityObjectNametoAPIName(TheEntity, TheProperty.APIPropertyName, SearchParams.AssemblyName)
                        ' A dotted object name means the value comes from a related collection
                        ' reached through GetAPIListProperty. Other names are read from BOItem
                        ' under the translated API property name.
                        If (TheProperty.APIObjectName.Contains(".")) Then
                            BOList = GetAPIListProperty(BOItem, TheProperty.APIObjectName)
                            If Not BOList Is Nothing AndAlso BOList.Count > 0 Then
                                ' Only the first item of the related collection is read. A Nothing
                                ' or empty collection gives a Nothing value for the column.
                                ReturnArray.Add(New Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValue(resultCol.ColumnName, BOList(0).GetPropertyValue(TheProperty.APIPropertyName)))
                            Else
                                ReturnArray.Add(New Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValue(resultCol.ColumnName, Nothing))
                            End If
                        Else
                            ReturnArray.Add(New Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnValue(resultCol.ColumnName, BOItem.GetPropertyValue(ApiPropertyName)))
                        End If
                    End If
                End If
            Next
            Return ReturnArray
        End Function
        Public Shared Function DataServicesEntityFromBusinessObjectCollection(ByVal TheBusinessObjectCollection As BusinessObjectCollection, ByVal SearchParams As Milerel.DataServices.Common.Interfaces.MilerelApiParams, ByVal EntityGUID As String) As Milerel.DataServices.Common.MilerelAPIIntegration.APIReturnCollection
            ' Passes the arguments straight to BuildDataServicesReturnArray with no processing of
            ' its own.
            Return BuildDataServicesReturnArray(TheBusinessObjectCollection, SearchParams, EntityGUID)
        End Function

#End Region
    End Class

End Namespace
