#Region "Imports"

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Diagnostics.CodeAnalysis

Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

#End Region

Namespace API.Core
    <Serializable()>
    <Bindable(True)>
    <ListBindable(True)>
    Partial Public MustInherit Class BusinessObjectCollection
        Inherits List(Of BusinessObject)
        Implements ITypedList
        Implements IXmlSerializable
        Implements ISerializable
        Implements IDisposable

#Region "Constants"
        Private Const C_WEBUSER_PREFIX As String = "WEB_"

#Region "For internal COE Usage Only - May not be considered part of API"
        Private _Serializing As Boolean
#End Region

#End Region

#Region "Variables"

#Region "Item definition"

        '/// <summary>
        '/// Interface type of this BOC.  This is used to fill an actual instance
        '/// of ICollection(Of _List) with instances of _Item.
        '///
        '///	Example:
        '///
        '/// <example>
        '/// For our hypothetical example of the Product BOC, _List is the type of
        '/// Milerel.OrderEntry.IProduct and _Item is Milerel.OrderEntry.Product.
        '/// In the BOC we could do something like
        '///
        '/// Protected Overrides Sub InitializeClass()
        '///		'
        '///		' Assign reified generic collection type
        '///		'
        '///		Me._List = GetType(ICollection(Of IProduct))
        '///
        '///		'
        '///		' Assign underlying class's type
        '///		'
        '///		Me._Item = GetType(Milerel.OrderEntry.Product)
        '///	End Sub
        '/// </example>
        '/// </summary>
        <CLSCompliant(False)>
        Protected _List As System.Type

        <CLSCompliant(False)>
        Protected _ListType As System.Type

        <CLSCompliant(False)>
        Protected _Item As System.Type

        <CLSCompliant(False)>
        Protected _ItemType As System.Type

#End Region

#Region "XML constants"

        Private Const C_PREFETCH_FILENAME As String = "Prefetch.xml"

#End Region

#Region "Event stuff"
        Private shouldFireEventOnRemove As Boolean = True
#End Region

#Region "Members"

        Private _MaximumRows As Integer

#Region "Variable: _Initialized"

        Private _Initialized As Boolean

#End Region

#Region "Variable: _syncObject"
        'For thread synchronization
        Private _syncObject As New Object

#End Region

#Region "Variable: _IsSorted"

        Private _IsSorted As Boolean

#End Region

#Region "Variable: _SortProperties"

        Private _SortProperties As SortPropertyInfoCollection

#End Region

#Region "Variable: _ValidationIssues"

        Private _ValidationIssues As Validation.IssuesCollection

#End Region

#Region "Variable: _PendingCommands"

        ''' <summary>
        ''' The Backing variable for the PendingCommands property.  All commands issued
        ''' by a populated data collection should stored on the collection until it
        ''' is either saved or junked.  These commands will be executed against the 
        ''' database when the Save(pTimssConnection) method is called.
        ''' </summary>
        Private _PendingCommands As TIMSS.Interfaces.IRequestSet

#End Region

#Region "Variable: _Append"

        Private _Append As Boolean

#End Region

#Region "Variable: _Name"
        ''''<summary>
        '''' <example>
        '''' When using the abstract base classes in the implementation assembly,
        '''' this is what should be assigned in the constructor
        '''' </example>     
        Private _Name As String = ""

#End Region

#Region "Variable: _ParentObject"

        ''' <summary>
        ''' <example>
        ''' When using the abstract base classes in the implementation assembly,
        ''' this is what should be assigned in the constructor
        ''' </example>
        ''' </summary>
        Private _ParentObject As BusinessObject

#End Region

#Region "Variable: _Schema"

        Private _Schema As Schema

#End Region

#Region "Variable: _Schemas"

        Private _Schemas As SchemaCollection

#End Region

#Region "Section: Dataset"

        Private _Dataset As DataSet


#End Region

#Region "Variable: _Table"

        Private _Table As DataTable

#End Region

#Region "Variable: _Relationship"

        Private _Relationship As Relationship

#End Region

#Region "Variable: _Namespace"

        Private _Namespace As TIMSS.Enumerations.NamespaceEnum

#End Region

#Region "Variable: _FillMode"

        Private _FillMode As TIMSS.Enumerations.CollectionFillModeEnum

#End Region

#Region "Variable: _Filter"

        Private _Filter As Filter

#End Region

#Region "Variable: _IsFilled"

        Private _IsFilled As Boolean

#End Region

#Region "Variable: _IsClearing"

        Private _IsClearing As Boolean


#End Region

#Region "Variable: _IgnoreContext"

        Private _IgnoreContext As Boolean = False

#End Region

#Region "Variable: _FillControl"

        Private _FillControl As FillControlCollection

#End Region

#Region "Variable: _DeletedObjectTable"

        Private _DeletedObjectTable As System.Collections.Hashtable

#End Region

#Region "Variable: _DatabaseWhereClause"

        Private _DatabaseWhereClause As String

#End Region

#Region "Constraints"

#Region "_DisableNew, _DisableAdd, _DisableEdit, _DisableRemove"

        ''' <summary>
        ''' Enables specified events if set to False e.g.
        ''' UI controls can check this property which is set by BOC programmer
        ''' </summary>
        ''' <example>
        ''' Invoicing UI, the disable property will control
        ''' enabling/disabling of buttons on the UI.
        ''' </example>
        <CLSCompliant(False)> Protected _DisableNew As Boolean
        <CLSCompliant(False)> Protected _DisableAdd As Boolean
        <CLSCompliant(False)> Protected _DisableEdit As Boolean
        <CLSCompliant(False)> Protected _DisableRemove As Boolean

#End Region


#End Region

#Region "Other members"

        <CLSCompliant(False)>
        Protected _SearchObject As SearchObject
        Private _FilteredCollection As BusinessObjectCollection
        Private _ValidationIssuesResponses As IDictionary(Of String, Validation.IssueResponse)
        Private _SchemaSyncronizedWithDatabase As Boolean
        Private _ObjectChildrenRelationships As List(Of String)
        Private _ObjectChildrenUniqueIDs As Dictionary(Of String, String)
        Private _WebUserId As String = String.Empty
        Private _IsOnFillCompleteRequired As Boolean?
        Private _IsReadOnlyCollection As Boolean
        Private _ResourcesToBeDeleted As List(Of Milerel.ThirdPartyInterfaces.ServerResource) = Nothing
        Private _TransientPropertyList As Dictionary(Of String, String)
        Private _RootPrimaryKeyList As Dictionary(Of String, String)

#End Region

#End Region

#End Region

#Region "Abstract Methods"

        ''' <summary>
        ''' Implementations must assign _List and _Item here; every constructor reads _List.FullName
        ''' right after this call.
        ''' </summary>
        Protected MustOverride Sub InitializeClass()

        Protected MustOverride Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

#End Region

#Region "Events"
        Private Shared level As Integer = 0
        Private Shared formatLevel As Integer = 0
        Private Shared type As String = String.Empty
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()        

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Valid for Serialization:  YES
        ''' Constructs a BusinessObjectCollection that does ont have a parent object
        ''' </summary>
        Sub New()
            ' The parameterless constructor builds its business context from these fixed user and
            ' org ids.
            Me.New("ADMIN", "STARTUP", "STARTUP")
        End Sub

        ''' <summary>
        ''' Valid for Serialization:  YES
        ''' Constructs a BusinessObjectCollection that does ont have a parent object
        ''' </summary>
        Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            Try
                '
                ' Set collection to filled if it has no parent
                '
                Me.FillMode = TIMSS.Enumerations.CollectionFillModeEnum.PrefetchEnabled

                '
                ' Let implementing assembly define _List and _Item types
                '
                Me.InitializeClass()

                '
                ' Instantiate data members
                '
                Me._Dataset = New DataSet
                ' Constraints are off so that partial or child rows can be merged without their
                ' parent rows or unique keys being checked.
                Me._Dataset.EnforceConstraints = False

                Me._Schemas = New SchemaCollection
                Me.SchemaInitialize()
                ' The schema is keyed by _List.FullName, so InitializeClass must have set _List
                ' before this line or the constructor fails.
                Me._Schema = Me._Schemas.Item(Me._List.FullName)
                Me._Table = [Global].App.SchemaCache.GetSchema(Me._Schema)
                Me._Dataset.Tables.Add(Me._Table)

                Me._DeletedObjectTable = New Collections.Hashtable

                'This is how we capture both the User ID, 
                'Which controls authorization, and the web User ID,
                'Which is used for auditing
                Me._BusinessContext = New BusinessContext( _
                    UserId, OrgId, OrgUnitId)

                ' Collections backed by a database view are made read-only.
                If Me.Schema.DatabaseObjectType = DatabaseObjectTypeEnum.View Then
                    Me.SetCollectionReadOnly()
                End If

                'Set RowsPerPage and PageNumber index
                'Initialize it to -1.
                'Pagination means only by DB paging
                'which means that for the iteration of the page
                'boc datasource will be set with the matching 
                'number of records for that page
                Me.RowsPerPage = -1
                ' -1 turns paging off. UsePagination needs RowsPerPage > 0 and PageNumber >= 0;
                ' for example, RowsPerPage 25 with PageNumber 0 enables it.
                Me.PageNumber = -1

                If MockDataManager.MockDataEnabled Then
                    Me.AddMockPropertiesInSchema()
                End If

            Catch ex As Exception
                _logger.[Error](
                    TryCast(Me.BusinessContext,
                            Milerel.Common.Core.IBusinessContext),
                    String.Format("{0} not found: {1}",
                                  If(Me._Schema Is Nothing, String.Empty, Me._Schema.TableName),
                                  Environment.NewLine),
                                  ex)

                Throw (New TIMSS.Exceptions.TimssException(
                  If(Me._Schema Is Nothing, String.Empty, Me._Schema.TableName) & " not found", ex, TIMSS.Exceptions.TIMSSExceptionSeverityLevel.SystemError))

            End Try

        End Sub

        'Dev Note: Going forward BOCs should not use the constructor below.  Instead, they should store the parent object on the container.
        'THIS CONSTRUCTOR IS HERE TO SUPPORT BACK COMPAT WITH SHIPPED V5

        ''' <summary>
        ''' OBSOLETE -- DO NOT USE!!
        ''' </summary>
        Sub New(ByVal Name As String, ByRef NewParentObject As BusinessObject)

            Try
                '
                ' Take a copy of this assmebly's version of the
                ' parent object.
                '
                Me._Name = Name

                '
                ' No child collections are pre-filled
                '
                Me.FillMode = TIMSS.Enumerations.CollectionFillModeEnum.PrefetchEnabled

                '
                ' Let implementing asm define _List and _Item types
                '
                Me.InitializeClass()

                ' This collection shares the parent container's dataset and schemas, so the tables
                ' it adds or reuses are seen by every collection in that container.
                Me._ParentObject = NewParentObject
                Me._DeletedObjectTable = New Collections.Hashtable

                '
                ' Fetch data, schema, and relationship info from shared containers
                '
                Me._Dataset = NewParentObject.Container.Dataset
                Me._Schemas = NewParentObject.Container.Schemas

                Me._Dataset.EnforceConstraints = False

                '
                ' This *will* bootstrap the Business Logic Assembly
                ' into populating BusinessObjects with data.
                '
                If Not Me._Schemas.Contains(Me._List.FullName) Then
                    ' attempt to load the schema if not previously loaded
                    Me.SchemaInitialize()
                End If
                Me._Schema = Me._Schemas.Item(Me._List.FullName)

                'Setting the Collection as read only for Reads only.
                If Me.Schema.DatabaseObjectType = DatabaseObjectTypeEnum.View Then
                    Me.SetCollectionReadOnly()
                End If

                ' Name must match a list property in the parent's schema; otherwise the lookup or
                ' the cast to ListPropertyInfo throws.
                Me._Relationship = CType(Me._ParentObject.Schema.Item(Me._Name), ListPropertyInfo).Relationship

                'Pre-set list from parent if _ParentObject is new and 1..1 relationship
                If _ParentObject.IsNewObjectFlag AndAlso Me._Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne AndAlso Not Me.Serializing Then
                    Me._IsFilled = True
                End If

                ' An existing table is reused so rows already loaded by sibling collections are
                ' not replaced.
                If Me._Dataset.Tables.Contains(Me._Schema.TableName) Then
                    Me._Table = Me._Dataset.Tables(Me._Schema.TableName)
                Else
                    Me._Table = [Global].App.SchemaCache.GetSchema(Me._Schema)
                    Me._Dataset.Tables.Add(Me._Table)
                End If

                'This is how we capture both the User ID, 
                'Which controls authorization, and the web User ID,
                'Which is used for auditing
                Me._BusinessContext = New BusinessContext( _
                    Me._ParentObject.Container.BusinessContext.UserId, _
                    Me._ParentObject.Container.BusinessContext.OrgId, _
                    Me._ParentObject.Container.BusinessContext.OrgUnitId)

                'Set RowsPerPage and PageNumber index
                'Initialize it to -1.
                'Pagination means only by DB paging
                'which means that for the iteration of the page
                'boc datasource will be set with the matching 
                'number of records for that page
                Me.RowsPerPage = -1
                Me.PageNumber = -1

            Catch ex As Exception
                _logger.[Error](
                    TryCast(Me.BusinessContext,
                            Milerel.Common.Core.IBusinessContext),
                    String.Format("Exception occurred in creating BOC instance: {0}",
                                  Environment.NewLine),
                                  ex)
                Throw
            End Try

        End Sub


        Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            Try

#Region "For internal COE Usage Only - May not be considered part of API"
                ' This must be set first. FetchFromDatabase returns Nothing while it is True, so
                ' nothing below can reach the database while rows are restored from the serialized
                ' dataset.
                Me._Serializing = True
#End Region

                'Set collection to filled if it has no parent
                Me.FillMode = TIMSS.Enumerations.CollectionFillModeEnum.PrefetchEnabled

                'This is how we capture both the User ID,            'Which controls authorization, and the web User ID,
                'Which is used for auditing
                Me._BusinessContext = CType(info.GetValue("THE_BC", GetType(BusinessContext)), BusinessContext)

                '
                ' Let implementing assembly define _List and _Item types
                '
                Me.InitializeClass()

                Me._Dataset = CType(info.GetValue("THE_DS", GetType(DataSet)), DataSet)
                Me._Dataset.EnforceConstraints = False

                Me._Schemas = New SchemaCollection
                Me.SchemaInitialize()
                Me._Schema = Me._Schemas.Item(Me._List.FullName)
                Me._ValidationIssues = CType(info.GetValue("THE_VI", GetType(Validation.IssuesCollection)), Validation.IssuesCollection)
                Me._Table = Me._Dataset.Tables(Me._Schema.TableName)
                Me._DeletedObjectTable = New Collections.Hashtable

                ' Both lists must be restored before RewireBusinessObjects runs, because it reads
                ' them. If either comes back as Nothing, its getter rebuilds it from this
                ' collection, which is still empty at that point.
                Me._TransientPropertyList = JsonHelper.JsonDeserialize(Of Dictionary(Of String, String))(CType(info.GetValue("THE_TRANSIENT", GetType(String)), String))

                Me._RootPrimaryKeyList = JsonHelper.JsonDeserialize(Of Dictionary(Of String, String))(CType(info.GetValue("THE_ROOTKEYS", GetType(String)), String))

                If MockDataManager.MockDataEnabled Then
                    Me.AddMockPropertiesInSchema()
                End If

                'I have this method to rewire objects and re add them in their respective collection.
                'e.g. 'Second' object is child object of 'First' object and 'First' object has collection
                'of 'Second' objects, than on serialization these things are lost. Here they are reconnected.
                Me.Name = CType(info.GetValue("THE_CN", GetType(String)), String)
                Me.RewireBusinessObjects(Me, Nothing)

                ' _ObjectChildrenUniqueIDs and Name must be set before RewireChildCollection,
                ' which reads both.
                Me._ObjectChildrenRelationships = CType(info.GetValue("THE_OCR", GetType(List(Of String))), List(Of String))
                Me._ObjectChildrenUniqueIDs = JsonHelper.JsonDeserialize(Of Dictionary(Of String, String))(CType(info.GetValue("THE_OCU", GetType(String)), String))
                Me.AddModOperatorAlias = CType(info.GetValue("THE_WUID", GetType(String)), String)

                Dim tmpSingleObjectRelationshipsArray As String() = Me._ObjectChildrenRelationships.ToArray()
                RewireChildCollection(tmpSingleObjectRelationshipsArray, Me, Me.Name)

                Me._ResourcesToBeDeleted = CType(info.GetValue("THE_DELETEDFILES", GetType(List(Of Milerel.ThirdPartyInterfaces.ServerResource))),
                                                 List(Of Milerel.ThirdPartyInterfaces.ServerResource))

                ' The restored data counts as filled, so no fetch runs for this collection
                ' afterwards.
                Me._IsFilled = True

#Region "For internal COE Usage Only - May not be considered part of API"
                ' Cleared only on success. If an exception is thrown, the flag stays True.
                Me._Serializing = False
#End Region

                'Set RowsPerPage and PageNumber index
                'Initialize it to -1.
                'Pagination means only by DB paging
                'which means that for the iteration of the page
                'boc datasource will be set with the matching 
                'number of records for that page
                Me.RowsPerPage = -1
                Me.PageNumber = -1

            Catch ex As Exception
                _logger.Error(
                    TryCast(Me.BusinessContext,
                            Milerel.Common.Core.IBusinessContext),
                    String.Format("{0} not found: {1}",
                                  If(Me._Schema Is Nothing, String.Empty, Me._Schema.TableName),
                                  Environment.NewLine),
                                  ex)

                Throw (New TIMSS.Exceptions.TimssException(
                  If(Me._Schema Is Nothing, String.Empty, Me._Schema.TableName) & " not found", ex,
                  TIMSS.Exceptions.TIMSSExceptionSeverityLevel.SystemError))
            End Try

        End Sub

        '''''<summary>
        ''''' This method rewires those BusinessObjectCollections that are the children of a BusinessObject
        ''''' </summary>
        ''''' <param name="tmpSingleObjectRelationshipsArray"></param>
        ''''' <param name="pCollectionObject"></param>
        ''''' <param name="pCollectionName"></param>
        ''''' <remarks></remarks>
        Protected Sub RewireChildCollection(ByVal tmpSingleObjectRelationshipsArray As String(), ByVal pCollectionObject As BusinessObjectCollection, ByVal pCollectionName As String)
            _logger.Debug(TryCast(Me.BusinessContext, Milerel.Common.Core.IBusinessContext), "Entering RewireChildCollection")
            Try

                Dim tmpSingleObjectRelationship As String

                Dim tmpSingleObjectRelationshipParts As String()

                Dim SingleObjectCollectionName As String
                Dim SingleObjectCollectionChildName As String
                Dim lc_ChildCollection As BusinessObjectCollection
                Dim lc_Key As String

                For Each tmpSingleObjectRelationship In tmpSingleObjectRelationshipsArray
                    ' Each entry must have the form "Collection.Child"; an entry without a dot
                    ' fails at index 1 and is rethrown as a TimssException. Collection names are
                    ' compared without regard to case.
                    tmpSingleObjectRelationshipParts = tmpSingleObjectRelationship.Split(CChar("."))
                    SingleObjectCollectionName = tmpSingleObjectRelationshipParts(0)
                    SingleObjectCollectionChildName = tmpSingleObjectRelationshipParts(1)

                    If pCollectionName.ToUpper = SingleObjectCollectionName.ToUpper Then
                        If pCollectionObject.Count > 0 Then
                            For Each o As BusinessObject In pCollectionObject
                                ' The key has the form "collection~child~uniqueKey", for example
                                ' "Orders~Lines~42". It must match the keys built by
                                ' FillObjectChildrenUniqueIDs.
                                lc_Key = String.Format("{0}~{1}~{2}", SingleObjectCollectionName, SingleObjectCollectionChildName, o.UniqueKey)
                                If Me._ObjectChildrenUniqueIDs.ContainsKey(lc_Key) Then
                                    ' Flipping "NO" to "YES" means each child collection is
                                    ' rewired at most once, even when an entry repeats or the
                                    ' recursion reaches it again. Keys missing from the map are
                                    ' never rewired.
                                    If Me._ObjectChildrenUniqueIDs(lc_Key) = "NO" Then
                                        Me._ObjectChildrenUniqueIDs(lc_Key) = "YES"
                                        lc_ChildCollection = o.ListGetterForSerialization(SingleObjectCollectionChildName)
                                        Me.RewireBusinessObjects(lc_ChildCollection, o)
                                        If lc_ChildCollection.Count > 0 Then
                                            ' The recursion goes deeper only when the child
                                            ' collection got rows, so empty branches end here.
                                            Me.RewireChildCollection(tmpSingleObjectRelationshipsArray, lc_ChildCollection, SingleObjectCollectionChildName)
                                        End If
                                    End If
                                End If
                            Next

                        End If
                    End If
                Next
            Catch ex As Exception
                _logger.Error(TryCast(Me.BusinessContext, Milerel.Common.Core.IBusinessContext), String.Format("{0} not found: {1}", Me._Schema.TableName, Environment.NewLine), ex)
                Throw (New TIMSS.Exceptions.TimssException(Me._Schema.TableName & " not found", ex, TIMSS.Exceptions.TIMSSExceptionSeverityLevel.SystemError))
            End Try
            _logger.Debug(TryCast(Me.BusinessContext, Milerel.Common.Core.IBusinessContext), "Exiting RewireChildCollection")
        End Sub

#End Region

#Region "Database Pagination"
        Public Property RowsPerPage() As Integer
            Get
                Return _RowsPerPage
            End Get
            Set(ByVal value As Integer)
                _RowsPerPage = value
            End Set
        End Property
        Dim _RowsPerPage As Integer

        Public Property PageNumber() As Integer
            Get
                Return _PageNumber
            End Get
            Set(ByVal value As Integer)
                _PageNumber = value
            End Set
        End Property
        Dim _PageNumber As Integer

        Public ReadOnly Property UsePagination() As Boolean
            Get
                ' Paging is active only when both values are set. The -1 defaults from the
                ' constructors keep it off.
                Return Me.RowsPerPage > 0 AndAlso Me.PageNumber >= 0
            End Get
        End Property

#End Region

#Region "For internal COE Usage Only - May not be considered part of API"
        Protected Sub RewireBusinessObjects(ByVal boc As BusinessObjectCollection, ByVal parentObject As BusinessObject)
            _logger.Debug("Entering RewireBusinessObjects")
            Dim lc_Bo As BusinessObject
            Dim lc_Dt As DataTable

            Dim strTableName As String = boc.Schema.TableName.ToLower()
            lc_Dt = Me._Dataset.Tables(strTableName)
            Dim hasObjectState As Boolean = lc_Dt.Columns.Contains("_ObjectState")

            Dim lc_Rows As System.Data.DataRow() = Nothing
            Dim lc_filter As Filter = Nothing
            lc_filter = New Filter(boc.Schema, Me.BusinessContext)
            Dim lc_WhereClause As String = String.Empty
            Dim lc_ParentKey As String

            ' At the root, the rows to rebuild are found by ORing each saved root key string. If
            ' RootPrimaryKeyList is empty, the where clause stays empty and every row in the table
            ' is loaded.
            If parentObject Is Nothing Then
                lc_ParentKey = "ROOT"
                For Each kvp As KeyValuePair(Of String, String) In Me.RootPrimaryKeyList
                    If (lc_WhereClause = String.Empty) Then
                        lc_WhereClause = kvp.Value
                    Else
                        lc_WhereClause = lc_WhereClause + " OR " + kvp.Value
                    End If
                Next
            Else
                lc_ParentKey = parentObject.UniqueKey

                Dim Skip As Boolean = False
                For Each rpair As RelationshipPair In boc.Relationship
                    If rpair.IsJoinKey Then
                        If Not String.IsNullOrEmpty(rpair.SourceProperty.ColumnName) Then
                            ' A child's rows are matched on the relationship's join keys, using
                            ' the parent row's values. When a source property has no column, its
                            ' default value is used instead.
                            lc_filter.Add(New FilterItem(rpair.TargetProperty, rpair.TargetProperty.SQLValue(parentObject.SourceRow.Item(rpair.SourceProperty.ColumnName))))
                        Else
                            lc_filter.Add(New FilterItem(rpair.TargetProperty, CStr(rpair.SourceProperty.DefaultValue)))
                        End If
                    End If
                Next
                ' These tables are never scoped by org; every other table gets ORG_ID and
                ' ORG_UNIT_ID conditions from the business context.
                If strTableName = "customer" OrElse strTableName = "app_organization" OrElse strTableName = "fgl_company" OrElse strTableName.StartsWith("app_interface_parameter") Then
                    Skip = True
                End If
                If Not Skip Then
                    If boc.Schema.ContainsColumn("ORG_ID") Then
                        ' The org condition is added only if the filter SQL does not already
                        ' contain "ORG_ID=" or "ORG_ID =", so an explicit org in the relationship
                        ' is kept. Other spacings are not detected.
                        If lc_filter.SQL().Trim(" "c, CChar(Environment.NewLine), Convert.ToChar(8)).IndexOf("ORG_ID" + "=", StringComparison.OrdinalIgnoreCase) = -1 AndAlso lc_filter.SQL().Trim(" "c, CChar(Environment.NewLine), Convert.ToChar(8)).IndexOf("ORG_ID" + " =", StringComparison.OrdinalIgnoreCase) = -1 Then
                            lc_filter.Add(New FilterItem(boc.Schema.Column("ORG_ID"), Me.BusinessContext.OrgId))
                        End If
                    End If
                    If boc.Schema.ContainsColumn("ORG_UNIT_ID") Then
                        If lc_filter.SQL().Trim(" "c, CChar(Environment.NewLine), Convert.ToChar(8)).IndexOf("ORG_UNIT_ID" + "=", StringComparison.OrdinalIgnoreCase) = -1 AndAlso lc_filter.SQL().Trim(" "c, CChar(Environment.NewLine), Convert.ToChar(8)).IndexOf("ORG_UNIT_ID" + " =", StringComparison.OrdinalIgnoreCase) = -1 Then
                            lc_filter.Add(New FilterItem(boc.Schema.Column("ORG_UNIT_ID"), Me.BusinessContext.OrgUnitId))
                        End If
                    End If
                End If
                lc_WhereClause = lc_filter.WhereClause
            End If

            If String.IsNullOrEmpty(lc_WhereClause) Then
                ' Deleted rows are selected too, so a record removed before serialization is
                ' queued for deletion again instead of coming back as a live item. ModifiedCurrent
                ' returns the edited values rather than the original ones.
                lc_Rows = lc_Dt.Select(Nothing, Nothing, DataViewRowState.Unchanged Or DataViewRowState.Added Or DataViewRowState.Deleted Or DataViewRowState.ModifiedCurrent)
            Else
                lc_Rows = lc_Dt.Select(lc_WhereClause, Nothing, DataViewRowState.Unchanged Or DataViewRowState.Added Or DataViewRowState.Deleted Or DataViewRowState.ModifiedCurrent)
            End If

            For Each Rw As DataRow In lc_Rows
                lc_Bo = [Global].GetItem(boc.ItemType, boc, Rw)
                ' A deleted row never enters the collection. It goes through
                ' OnRemoveBusinessObject, which records it in the deleted-object table and adds a
                ' delete command to the pending commands.
                If Rw.RowState = DataRowState.Deleted Then
                    Me.OnRemoveBusinessObject(lc_Bo)
                Else
                    boc.Add(lc_Bo)
                    If hasObjectState Then
                        ' Rows whose _ObjectState column holds 4 get IsNewObjectFlag set again.
                        ' Without this, every rebuilt record would count as existing and be saved
                        ' that way.
                        If CShort(Rw("_ObjectState")) = 4 Then
                            lc_Bo.IsNewObjectFlag = True
                        End If
                    End If

                    ' This key must have the same "parent~collection~uniqueKey" shape that
                    ' FillTransientPropertyList writes, with "ROOT" for top-level rows, or the
                    ' stored transient values will not be found.
                    Dim lc_RootKey As String = String.Format("{0}~{1}~{2}", lc_ParentKey, boc.Name, lc_Bo.UniqueKey)
                    If Me.TransientPropertyList.ContainsKey(lc_RootKey) Then
                        lc_Bo.RewireTransientProperties(Me.TransientPropertyList(lc_RootKey))
                    End If
                End If
            Next
            _logger.Debug("Exiting RewireBusinessObjects")
        End Sub

        Protected Sub OnRemoveBusinessObject(ByVal bo As BusinessObject)

            If bo IsNot Nothing Then
                ' The deleted-object table keeps the first object stored under a key; later
                ' removals of the same key do not replace it.
                Dim key As String = Me.GetKey(bo.SourceRow, True)

                If Not (Me._DeletedObjectTable.ContainsKey(key)) Then
                    Me._DeletedObjectTable.Add(key, bo)
                End If

                ' The pending request set is created on the first removal, so it stays Nothing
                ' until something is deleted.
                If (Me._PendingCommands Is Nothing) Then Me._PendingCommands = New DataAccess.RequestSet

                Me._PendingCommands.Add(bo.GetDeleteCommand(True))
                Me.OnRemoveBusinessObjectCollection(bo)
            End If
        End Sub

        Public ReadOnly Property Serializing() As Boolean
            Get
                ' A child collection reports its container's flag, not its own field, so the whole
                ' tree shares one serializing state.
                If Me.ParentObject IsNot Nothing Then
                    Return Me.ParentObject.Container.Serializing
                Else
                    Return Me._Serializing
                End If
            End Get
        End Property

        Public ReadOnly Property ObjectChildrenRelationships() As List(Of String)
            Get
                ' Child collections share the container's list. Only a root collection keeps and
                ' lazily creates its own.
                If Me.ParentObject IsNot Nothing Then
                    Return Me.ParentObject.Container.ObjectChildrenRelationships
                Else
                    If Me._ObjectChildrenRelationships Is Nothing Then
                        Me._ObjectChildrenRelationships = New List(Of String)
                    End If
                    Return Me._ObjectChildrenRelationships
                End If
            End Get
        End Property

        Public ReadOnly Property ObjectChildrenUniqueIDs() As Dictionary(Of String, String)
            Get
                ' Built lazily with every entry set to "NO". The deserialization constructor
                ' replaces it with the serialized map before RewireChildCollection reads it.
                If Me._ObjectChildrenUniqueIDs Is Nothing Then
                    Me._ObjectChildrenUniqueIDs = New Dictionary(Of String, String)

                    Me.FillObjectChildrenUniqueIDs(Me)
                End If
                Return Me._ObjectChildrenUniqueIDs
            End Get
        End Property

        Public Function FillObjectChildrenUniqueIDs(ByVal boc As BusinessObjectCollection) As Dictionary(Of String, String)
            Dim lc_Key As String

            For Each bo As BusinessObject In boc
                For Each childCollection As BusinessObjectCollection In bo.Children.Values
                    lc_Key = String.Format("{0}~{1}~{2}", boc.Name, childCollection.Name, bo.UniqueKey)
                    ' If the same key occurs twice, the first entry is kept. The walk is
                    ' depth-first through every child collection.
                    If Not Me._ObjectChildrenUniqueIDs.ContainsKey(lc_Key) Then
                        Me._ObjectChildrenUniqueIDs.Add(lc_Key, "NO")
                    End If
                    Me.FillObjectChildrenUniqueIDs(childCollection)
                Next
            Next
            Return Me._ObjectChildrenUniqueIDs
        End Function

        ''' <summary>
        ''' Recursively traverses BusinessObjectCollection and checks each object
        ''' if dirty add it to transient list
        ''' </summary>       
        ''' <param name="boc "></param>
        ''' <remarks></remarks>
        Public Overridable Sub FillTransientPropertyList(ByVal boc As BusinessObjectCollection)
            Dim lc_RootKey As String

            If boc.ParentObject Is Nothing Then
                lc_RootKey = "ROOT"
            Else
                lc_RootKey = boc.ParentObject.UniqueKey
            End If

            Dim lc_ParentKey As String
            For Each Current As BusinessObject In boc
                lc_ParentKey = String.Format("{0}~{1}~{2}", lc_RootKey, boc.Name, Current.UniqueKey)

                ' One entry per "parent~collection~uniqueKey". The first serialized value wins,
                ' and each record's children are walked recursively.
                If Not Me._TransientPropertyList.ContainsKey(lc_ParentKey) Then
                    Me._TransientPropertyList.Add(lc_ParentKey, Current.SerializeTransientProperties())
                End If

                For Each BusinessObjectCollection_Instance As BusinessObjectCollection In Current.Children.Values
                    Me.FillTransientPropertyList(BusinessObjectCollection_Instance)
                Next

            Next
        End Sub

        Public Overridable Sub FillRootPrimaryKeyList()

            For Each Current As BusinessObject In Me
                If Not Me._RootPrimaryKeyList.ContainsKey(Current.UniqueKey) Then
                    ' Maps each root record's UniqueKey to its SQL key string.
                    ' RewireBusinessObjects ORs these strings into one where clause.
                    Me._RootPrimaryKeyList.Add(Current.UniqueKey, Current.ObjectSqlKeyString())
                End If
            Next

        End Sub

        Public ReadOnly Property RootPrimaryKeyList() As Dictionary(Of String, String)
            Get
                If Me._RootPrimaryKeyList Is Nothing Then
                    Me._RootPrimaryKeyList = New Dictionary(Of String, String)
                    Me.FillRootPrimaryKeyList()
                End If

                Return Me._RootPrimaryKeyList
            End Get
        End Property

        Public ReadOnly Property TransientPropertyList() As Dictionary(Of String, String)
            Get
                If Me._TransientPropertyList Is Nothing Then
                    Me._TransientPropertyList = New Dictionary(Of String, String)
                    Me.FillTransientPropertyList(Me)
                End If

                Return Me._TransientPropertyList
            End Get
        End Property

#End Region

#Region "Property: MilerelNamespace"
        Public Property MilerelNamespace() As TIMSS.Enumerations.NamespaceEnum
            Get
                Return Me._Namespace
            End Get
            Set(ByVal Value As TIMSS.Enumerations.NamespaceEnum)
                Me._Namespace = Value
            End Set
        End Property

#End Region

        Public ReadOnly Property SearchObject() As SearchObject
            Get
                ' Created on first access, with this collection set as its target.
                If Me._SearchObject Is Nothing Then
                    Me._SearchObject = [Global].GetSearchObject(Me.BusinessContext)
                    Me._SearchObject.Target = Me
                End If
                Return Me._SearchObject
            End Get
        End Property

#Region "Property:this"

        ''' <summary>
        ''' Shadowing hides the List setter only when the collection is used through this type; the
        ''' base List(Of BusinessObject) indexer can still assign.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As BusinessObject
            Get
                Return MyBase.Item(index)
            End Get
        End Property

#End Region

        Public ReadOnly Property GetMostRecentItemIndex() As Integer
            Get
                ' Returns -1 when there is no Adddate column. An empty collection returns 0. Ties
                ' keep the earlier index, and a DBNull Adddate fails the Date conversion.
                If (Not Me.Table.Columns.Contains("Adddate")) Then Return (-1)

                Dim MostRecentItemIndex As Integer = 0
                For i As Integer = 1 To Me.Count - 1
                    If CType(Me.Item(i).SourceRow("Adddate"), Date) > CType(Me.Item(MostRecentItemIndex).SourceRow("Adddate"), Date) Then
                        MostRecentItemIndex = i
                    End If
                Next

                Return MostRecentItemIndex
            End Get
        End Property

        Public Overridable ReadOnly Property RequiresFillAfterSave() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Property SchemaSyncronizedWithDatabase() As Boolean
            Get
                ' Setting this to False has no effect while the collection holds any items; the
                ' getter still returns True.
                If Me._SchemaSyncronizedWithDatabase OrElse ' Schema was synchronized by the presence of the table if present in RDBMS ...
                                                                Me.Count > 0 Then
                    Return True  ' ... Or at least one instance existed in case of some inconsistencies ...
                End If              ' ... Or retrieved via proper fetch response (TIMSS.Communication.ClientFetchResponse2)
                Return False
            End Get
            Set(ByVal value As Boolean)
                Me._SchemaSyncronizedWithDatabase = value
            End Set
        End Property

#Region "Variable: _BusinessContext"

        Private _BusinessContext As BusinessContext

        ''' <summary>
        ''' This property contains the user id and web user id
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BusinessContext() As BusinessContext
            Get
                Return Me._BusinessContext

            End Get
        End Property

#End Region

#Region "Protected Methods"

        ''' <summary>
        ''' This method asks for the data that meets the criteria defined
        ''' by the passed Filter given the data currently cached in the
        ''' internal dataset.
        ''' </summary>
        ''' <param name="oFilter">The criteria for the data to be fetched</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overridable Function FetchFromCache(ByVal oFilter As Filter) As DataRow()

            _logger.Debug(TryCast(Me.BusinessContext, Milerel.Common.Core.IBusinessContext), "Executing FetchFromCache")
            ' If the table was never loaded, an empty array is returned rather than Nothing.
            If Me._Dataset.Tables.Contains(Me._Schema.TableName) Then
                Return Me._Dataset.Tables(Me._Schema.TableName).Select(oFilter.WhereClause, Me.OrderByList())
            Else
                Return CType(Array.CreateInstance(GetType(DataRow), 0), DataRow())
            End If

        End Function

        Protected Overridable Function FetchFromDatabase(ByVal oFilter As Filter, Optional ByVal ForceFromDatabase As Boolean = False) As DataRow()
            _logger.Debug(TryCast(Me.BusinessContext, Milerel.Common.Core.IBusinessContext), String.Format("Entering FetchFromDatabase with ForceFromDatabase param : {0}", ForceFromDatabase))
            Dim tableName As String
            Dim sqlStatement As StringBuilder
            Dim requestSet As TIMSS.Interfaces.IRequestSet
            Dim criteria As TIMSS.Interfaces.IResultSet
            Dim resultDataset As DataSet
            Dim resultTable As DataTable

            ' This checks this collection's own field, not the Serializing property, so a child
            ' collection still fetches while only its container is deserializing.
            If Not Me._Serializing Then  'COE

                tableName = Me._Schema.TableName

                ' The where clause is stored before the request is sent, so it holds the last
                ' filter used even if the fetch fails.
                Me._DatabaseWhereClause = oFilter.WhereClause

                sqlStatement = New StringBuilder
                sqlStatement.Append(Me.SelectClause(oFilter))
                sqlStatement.Append(Me.FromClause())
                sqlStatement.Append(Me.WhereClause(oFilter))
                sqlStatement.Append(Me.OrderByClause)

                requestSet = New DataAccess.RequestSet
                requestSet.Add(New DataAccess.SimpleRequest(tableName, sqlStatement.ToString(), "__OldReq_" & tableName))

                ' Prefetch requests are appended only when fill controls exist. The request set
                ' must then be a QueryRequestCollection for the cast to succeed.
                If Me.FillControl.Count > 0 Then
                    Me.AppendPrefetchRequests( _
                    CType(requestSet, TIMSS.SqlObjects.QueryRequestCollection), _
                    oFilter)
                End If

                criteria = [Global].App.GetData(Me.BusinessContext, requestSet)
                resultDataset = criteria.Unpack
                resultTable = Me.AddNewColumn(resultDataset, tableName)

                Dim rows As DataRow()
                ' Cacheable filters merge into the shared dataset with preserveChanges True, so
                ' local edits survive. The result is selected from the whole cached table,
                ' including rows that were loaded earlier.
                If oFilter.IsCacheable AndAlso Not ForceFromDatabase Then
                    Me._Dataset.Merge(resultTable, True, MissingSchemaAction.Add)

                    If Me.FillControl.Count > 0 Then
                        Me.CopyPrefetchedDataToCache( _
                        resultDataset, tableName)
                    End If

                    rows = Me._Dataset.Tables(tableName).Select(oFilter.WhereClause(), OrderByList)
                Else
                    'Merge the Fetched table into a temporary DS
                    'This DS will then be used in filling the BusinessObjectCollection 
                    'using GetItem() function of the BOC.
                    Dim lc_TempDs As New DataSet
                    lc_TempDs.EnforceConstraints = False
                    lc_TempDs.Tables.Add(Me.Table.Clone)
                    lc_TempDs.Merge(resultTable)
                    Me._Dataset.Merge(lc_TempDs, False, MissingSchemaAction.Add)
                    rows = lc_TempDs.Tables(0).Select("1=1", OrderByList)
                End If
                _logger.Debug(TryCast(Me.BusinessContext, Milerel.Common.Core.IBusinessContext), "Exiting FetchFromDatabase")
                Return rows
            End If 'COE
            _logger.Debug(TryCast(Me.BusinessContext, Milerel.Common.Core.IBusinessContext), "Exiting FetchFromDatabase with Returned value Nothing")
            ' Nothing is returned, not an empty array, while this collection is deserializing;
            ' callers must allow for that.
            Return Nothing

        End Function

#End Region

    End Class

End Namespace
