' Partial class members that replay a set of business objects into a freshly loaded collection as
' an add, update or delete and then save it, plus serialization, operator alias, fill-completion
' and related-data helpers, and the ObjectKey type. Commit picks one of the three import methods;
' update and delete first Fill this collection from the originals' primary keys and match each
' original by key through FindObject, while add builds new objects. Child collections defer the
' operator alias and the list of resources to delete to the root container, so state set at the
' top is seen by every nested collection.
Imports Milerel.API.Core.Validation
Imports TIMSS.Enumerations
Imports TIMSS.Enumerations.BusinessObjects
Imports System.Collections.Generic
Imports System.Collections
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Data
Imports System.Web
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports TIMSS
Imports TIMSS.Common
Imports Milerel.ThirdPartyInterfaces
Imports Milerel.API.Extensions
Imports System.Runtime.Caching
Imports Milerel.Framework.Factories
Imports Milerel.DataServices.PathResolver
Imports Milerel.Framework.BusinessObjects
Imports Milerel.DataServices
Imports Milerel.DataServices.Common
Imports System.Runtime.Serialization.Formatters
Imports TIMSS.Configuration
Imports Milerel.Core
Imports Milerel.Framework.Common
Imports Milerel.Logging
Namespace API.Core

    Partial Public MustInherit Class BusinessObjectCollection
        Inherits List(Of BusinessObject)
        Implements ITypedList, IXmlSerializable, ISerializable, IDisposable

        'added to support audit logging (rdi will have this.username+(hh)+device that initiated the transaction.
        'so this is similar. if at the time the AddModOperatorAlias is set, and this althernate value is not blank,
        'then use it as the operator id for adds/edits.
        'This is just basic error checking, to avoid the operator on every record created through the ui
        'from being set to the rdi hh prefix.

        Public Function HasAValue(ByVal businessObject As BusinessObject, ByVal propertyInfo As ValuePropertyInfo, ByVal isUpdate As Boolean) As Boolean
            ' Properties queued for defaulting count as having a value even when their column is
            ' empty, so the default step is not skipped. Otherwise the value comes from the source
            ' row column.
            If businessObject.PropertiesToDefault.Contains(propertyInfo.Name) Then
                Return True
            Else
                Dim columnValue As Object = businessObject.SourceRow(propertyInfo.ColumnName)
                If columnValue Is Nothing OrElse columnValue Is DBNull.Value Then
                    Return False
                Else
                    ' On insert, a type's zero value means "not entered": an Int32 of 0 returns
                    ' False, a Date of MinValue returns False and an empty string returns False.
                    ' On update, any non-null value is treated as a value, so zero and empty
                    ' strings can be written over existing data.
                    If Not isUpdate Then
                        Select Case propertyInfo.Type.ToString()
                            Case "System.Int32", "System.Int64", "System.Decimal"
                                Dim numberValue As Decimal = CDec(columnValue)
                                ' Sub-sequence numbers count as set even when they are 0.
                                If Schema(propertyInfo.Name).TypeRef = "SUB_SEQUENCE" Then Return True
                                Return numberValue <> 0
                            Case "System.Boolean"
                                Return True
                            Case "System.DateTime"
                                Dim dateValue As Date = CDate(columnValue)
                                Return dateValue <> Date.MinValue
                            Case "System.String"
                                Return Not String.IsNullOrEmpty(CStr(columnValue))
                        End Select
                    End If
                    ' Reached on update for any non-null value, and on insert for types outside
                    ' the Select Case, such as Guid.
                    Return True
                End If
            End If
        End Function

        'Rehydration
        Public Sub ImportItemsForAdding(originalBOC As BusinessObjectCollection)
            ' Each original object becomes a new object in this collection; only the Guid and
            ' copied property values carry over.
            For Each oItem As BusinessObject In originalBOC
                ' The sorted list is rebuilt for every item even though the schema does not change
                ' inside the loop.
                Dim orderedProps As SortedList = SortPropertiesBySequence(Schema)
                Dim nbo As BusinessObject = New BusinessObject()
                ' The new object joins this collection before any value is set on it.
                Add(nbo)
                nbo.Guid = oItem.Guid
                For i As Integer = 0 To orderedProps.Count - 1
                    ' Properties are visited in sequence-number order, so values are set in the
                    ' same order the UI would set them and any propagation between properties
                    ' happens in that order.
                    Dim oProp As PropertyInfo = Schema(orderedProps.GetValueList(i))
                    'value prop
                    If (oProp.IsValueType AndAlso oProp.PropertyType = PropertyTypeEnum.Value) Or oProp.PropertyType = PropertyTypeEnum.VirtualProperty Then
                        If Not oProp.IsReadOnly.OnInsert Then
                            Dim vProp As ValuePropertyInfo = oProp
                            ' Auto-numbered properties, properties without a column, and
                            ' properties without a value by HasAValue's insert rules are skipped,
                            ' so such columns keep whatever the new object already holds.
                            If Not vProp.IsAutoNumbered AndAlso Not String.IsNullOrEmpty(vProp.ColumnName) AndAlso HasAValue(oItem, vProp, False) Then
                                nbo.SetPropertyValue(oProp, oItem.GetPropertyValue(oProp.Name), ValuePropogationFlags.Copy)
                            End If
                        End If
                    End If
                Next
                'get any default properties from the original bo
                If oItem.PropertiesToDefault.Count > 0 Then
                    'for retrospection to apply defaults - after add operation, we can reset the PTD collection to be used in the rehydration process
                    nbo.PropertiesToDefault.InsertRange(0, oItem.PropertiesToDefault)
                End If
            Next
        End Sub
        ''' <summary>
        ''' The originals' primary keys drive a Fill that loads the current rows, and only
        ''' properties that differ are written onto the loaded objects. The originals are never
        ''' saved themselves.
        ''' </summary>
        Public Sub ImportItemsForUpdating(originalBOC As BusinessObjectCollection)
            'Fill the list of objects that we want to update.
            Dim updateKeys As New List(Of IObjectKey)
            For Each oItem As BusinessObject In originalBOC
                ' Keys are read from each original's SourceRow, the same row values that
                ' FindObject is given further down.
                updateKeys.Add(New ObjectKey(Schema, oItem.SourceRow))
            Next
            Fill(updateKeys.ToArray)
            For Each oItem As BusinessObject In originalBOC
                'copy the values from the original BOC to the currently loaded BOC
                'mimic the values in the UI by using the property order and sort the business object properties by sequence number
                Dim keyList As Specialized.ListDictionary = New Specialized.ListDictionary()
                For Each pk As ValuePropertyInfo In Schema.PrimaryKey
                    keyList(pk.Name) = oItem.GetPropertyValue(pk.Name)
                Next
                ' The loaded object is matched on every primary-key property of the original.
                Dim uBO As BusinessObject = FindObject(keyList)
                If uBO Is Nothing Then
                    'This means the object has already been deleted - need to throw an exceptio here.!!!
                    Throw New BusinessObjectNotFoundException(keyList)
                End If
                ' Copying the Guid lets the loaded object be identified as the original by Guid.
                uBO.Guid = oItem.Guid
                Dim orderedProps As SortedList = SortPropertiesBySequence(Schema)
                For i As Integer = 0 To orderedProps.Count - 1
                    Dim oProp As PropertyInfo = Schema(orderedProps.GetValueList(i))
                    'check if I can update this property, this adds if ReadOnly.OnUpdate flag is true or if the PK has been changed
                    If IsUpdatableProperty(oProp) Then
                        Dim vProp As ValuePropertyInfo = oProp
                        'get the value from the user data and uBO data and verify that these values are different. If they are different, set its value
                        Dim ObjValue As Object
                        ' CaseInsensitiveComparer treats "Smith" and "SMITH" as equal, so a change
                        ' in letter case alone is not copied. Non-string values use their normal
                        ' comparison.
                        Dim oComparer As System.Collections.CaseInsensitiveComparer
                        oComparer = New System.Collections.CaseInsensitiveComparer()
                        ObjValue = oItem.GetPropertyValue(oProp.Name)
                        ' The update rules of HasAValue apply here, so a null or DBNull in the
                        ' original never overwrites the stored value.
                        If HasAValue(oItem, vProp, True) AndAlso oComparer.Compare(ObjValue, uBO.GetPropertyValue(oProp.Name)) <> 0 Then
                            uBO.SetPropertyValue(oProp, ObjValue, ValuePropogationFlags.Copy)
                        End If
                    End If
                Next
                'get any default properties from the original bo
                If oItem.PropertiesToDefault.Count > 0 Then
                    'for retrospection to apply defaults - after add operation, we can reset the PTD collection to be used in the rehydration process
                    uBO.PropertiesToDefault.InsertRange(0, oItem.PropertiesToDefault)
                End If
            Next
        End Sub
        ''' <summary>
        ''' The current rows are loaded by the originals' keys, RemoveAll is applied to the loaded
        ''' set, and each original's key must still be found with FindObject so its Guid can be
        ''' carried over.
        ''' </summary>
        Public Sub ImportItemsForDeletion(originalBOC As BusinessObjectCollection)
            Dim deleteKeys As New List(Of IObjectKey)
            For Each oItem As BusinessObject In originalBOC
                deleteKeys.Add(New ObjectKey(Schema, oItem.SourceRow))
            Next
            ' Fill has to run before RemoveAll so there are loaded objects to remove.
            Fill(deleteKeys.ToArray)
            RemoveAll()
            For Each oItem As BusinessObject In originalBOC
                Dim keyList As Specialized.ListDictionary = New Specialized.ListDictionary()
                For Each pk As ValuePropertyInfo In Schema.PrimaryKey
                    keyList(pk.Name) = oItem.GetPropertyValue(pk.Name)
                Next
                Dim dBO As BusinessObject = FindObject(keyList)
                If dBO Is Nothing Then
                    ' If any original has no loaded match, an exception is thrown before Save can
                    ' run in Commit.
                    Throw New BusinessObjectNotFoundException(keyList)
                End If
                dBO.Guid = oItem.Guid
            Next
        End Sub
        ''' <summary>
        ''' Dispatches on the operation type, then saves this collection and returns Save's result.
        ''' An unknown operation type throws before anything is imported or saved.
        ''' </summary>
        Public Function Commit(originalBOC As BusinessObjectCollection, operationType As RehydrationOperationType) As Boolean
            Dim commitSuccessful As Boolean
            Select Case operationType
                Case RehydrationOperationType.AddOperation
                    ImportItemsForAdding(originalBOC)
                Case RehydrationOperationType.UpdateOperation
                    ImportItemsForUpdating(originalBOC)
                Case RehydrationOperationType.DeleteOperation
                    ImportItemsForDeletion(originalBOC)
                Case Else
                    ' Only add, update and delete are handled.
                    Throw New NotSupportedException()
            End Select
            commitSuccessful = Save()
            Return commitSuccessful
        End Function

        ''' <summary>
        ''' Created on first read, so callers never get Nothing.
        ''' </summary>
        Public ReadOnly Property ValidationIssueResponses As IDictionary(Of String, IssueResponse)
            Get
                If _ValidationIssuesResponses Is Nothing Then
                    _ValidationIssuesResponses = New Dictionary(Of String, IssueResponse)
                End If
                Return _ValidationIssuesResponses
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when the global lookup gives none, and passes this collection's operator
        ''' alias to any collection it does return.
        ''' </summary>
        Public Function GetCollectionReadOnly(ByVal [Namespace] As NamespaceEnum, ByVal TypeName As String) As BusinessObjectCollection
            _logger.Debug(BusinessContext, String.Format("Entering GetCollectionReadOnly for Namespace : {0} and TypeName: {1}", [Namespace].ToString, TypeName))
            Dim boc As BusinessObjectCollection = [Global].GetCollectionReadOnly(BusinessContext, [Namespace], TypeName)
            If boc IsNot Nothing Then
                boc.AddModOperatorAlias = AddModOperatorAlias
            End If
            _logger.Debug(BusinessContext, String.Format("Exiting GetCollectionReadOnly for Namespace : {0} and TypeName: {1}", [Namespace].ToString, TypeName))
            Return boc
        End Function
        ''' <summary>
        ''' Like GetCollectionReadOnly, but the returned collection is used without a null check.
        ''' </summary>
        Public Function GetCollection(ByVal [Namespace] As NamespaceEnum, ByVal TypeName As String) As BusinessObjectCollection
            _logger.Debug(BusinessContext, String.Format("Entering GetCollection for Namespace : {0} and TypeName: {1}", [Namespace].ToString, TypeName))
            Dim boc As BusinessObjectCollection = [Global].GetCollection(BusinessContext, [Namespace], TypeName)
            boc.AddModOperatorAlias = AddModOperatorAlias
            _logger.Debug(BusinessContext, String.Format("Exiting GetCollection for Namespace : {0} and TypeName: {1}", [Namespace].ToString, TypeName))
            Return boc
        End Function
        ''' <summary>
        ''' Gets a collection by type and name for the given parent object and passes this
        ''' collection's operator alias on to it.
        ''' </summary>
        Public Function GetCollection(ByVal oType As Type, ByVal Name As String, ByVal ParentObject As BusinessObject) As BusinessObjectCollection
            _logger.Debug(BusinessContext, String.Format("Entering GetCollection for oType : {0}, Name: {1} and ParentObject", oType.Name, Name))
            Dim boc As BusinessObjectCollection = [Global].GetCollection(BusinessContext, oType, Name, ParentObject)
            boc.AddModOperatorAlias = AddModOperatorAlias
            _logger.Debug(BusinessContext, String.Format("Exiting GetCollection for oType : {0}, Name: {1} and ParentObject", oType.Name, Name))
            Return boc
        End Function


        ''' <summary>
        ''' Writes the state under fixed keys. Renaming a key changes what any reader of the data
        ''' finds. _Serializing is True only while the values are added.
        ''' </summary>
        Public Overridable Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData

            _logger.Debug(BusinessContext, "Entering GetObjectData")

            _Serializing = True

            info.AddValue("THE_DS", _Dataset, GetType(DataSet))
            ' The cached fields are cleared right before RootPrimaryKeyList and
            ' ObjectChildrenUniqueIDs are read, so the values written come from the property
            ' getters and not from stale fields.
            _ObjectChildrenUniqueIDs = Nothing
            _RootPrimaryKeyList = Nothing
            ' The root keys, child unique IDs and transient properties are stored as JSON strings
            ' rather than as objects.
            info.AddValue("THE_ROOTKEYS", JsonHelper.JsonSerialize(Me.RootPrimaryKeyList))

            info.AddValue("THE_BC", _BusinessContext, GetType(BusinessContext))
            info.AddValue("THE_VI", _ValidationIssues, GetType(IssuesCollection))
            info.AddValue("THE_OCR", ObjectChildrenRelationships, GetType(Generic.List(Of String)))
            'there have been a lot of issues of not being able to serialize the Ocu collection. So lets convert it into a json string so it can be sent down to the browser
            info.AddValue("THE_OCU", JsonHelper.JsonSerialize(Me.ObjectChildrenUniqueIDs))
            info.AddValue("THE_CN", Me.Name, GetType(String))
            ' Stored from the property, so a child collection records its root container's alias
            ' and not only its own field.
            info.AddValue("THE_WUID", AddModOperatorAlias, GetType(String))
            ' Cleared for the same reason as the fields above, just before TransientPropertyList
            ' is read.
            _TransientPropertyList = Nothing
            info.AddValue("THE_TRANSIENT", JsonHelper.JsonSerialize(TransientPropertyList))
            info.AddValue("THE_DELETEDFILES", ResourcesToBeDeleted, GetType(Generic.List(Of ServerResource)))
            _Serializing = False

            _logger.Debug(BusinessContext, "Exiting GetObjectData")

        End Sub

        ''' <summary>
        ''' The operator id used for adds and edits, resolved in this order: the root container's
        ''' alias for a child collection, then the stored web user id, then the context's user id.
        ''' </summary>
        Public Property AddModOperatorAlias As String
            Get
                ' A child collection only defers while its root object has a container. Otherwise
                ' it falls through to its own field.
                If ParentObject IsNot Nothing Then
                    If ParentObject.RootObject.Container IsNot Nothing Then
                        Return ParentObject.RootObject.Container.AddModOperatorAlias
                    End If
                End If
                If Not String.IsNullOrEmpty(_WebUserId) Then
                    Return _WebUserId
                End If

                Return Me.BusinessContext.UserId
            End Get
            Set(value As String)
                'Check if the UI is allowing AddModOperatorAlias to be set
                Dim bAllowAddModOperAliasInUI As String = Settings.GetValue("UserInterface.EnableAddModOperatorAlias", Configuration.SettingsPropertyTypeEnum.FromDB)
                ' The setter does nothing unless this database setting reads "true" in any letter
                ' case. A missing or other value leaves the alias unchanged.
                If Not String.IsNullOrEmpty(bAllowAddModOperAliasInUI) AndAlso bAllowAddModOperAliasInUI.ToString.ToLower = "true" Then
                    If Not String.IsNullOrEmpty(value) Then
                        ' A child collection forwards the value to the root container and keeps
                        ' nothing itself.
                        If ParentObject IsNot Nothing Then
                            If ParentObject.RootObject.Container IsNot Nothing Then
                                ParentObject.RootObject.Container.AddModOperatorAlias = value
                            End If
                        ElseIf Not StringsEqual(value.ToLower, Me.BusinessContext.UserId.ToLower) Then
                            'if ParentObject is nothing then this is the top level bo collection.
                            If value.StartsWith(C_WEBUSER_PREFIX) Then
                                ' Values that already carry the prefix are stored unchanged, so
                                ' the prefix is never doubled.
                                _WebUserId = value
                            Else
                                _WebUserId = C_WEBUSER_PREFIX + value
                            End If
                            ' Truncated to 20 characters, so a long user id loses its tail after
                            ' the prefix is added.
                            If _WebUserId.Length > 20 Then
                                _WebUserId = _WebUserId.Substring(0, 20)
                            End If
                        End If
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Worked out once on first read and then cached in the nullable field until the setter
        ''' overwrites it.
        ''' </summary>
        Public Property IsOnFillCompleteRequired As Boolean
            Get

                'The issue here is that initData (or authentication or something ) seems to call
                'collection.FindByGuid for a one-to-one parent bo.  And the constructor for BusinessObjectCollection is set
                'to call onfillcomplete() also -- the db round trip for this seems to be one-to-many.
                'The consequence is that OnFillComplete gets called twice for the same object.
                'lets not call it again if the guids match.
                If Not _IsOnFillCompleteRequired.HasValue Then
                    ' Top-level collection: fill completion runs unless the collection is
                    ' read-only.
                    If Relationship Is Nothing Then
                        _IsOnFillCompleteRequired = Not IsReadOnlyCollection
                    ElseIf Relationship.RelationshipType = RelationshipTypeEnum.OneToOne Then
                        ' One-to-one collections never need it.
                        _IsOnFillCompleteRequired = False
                    Else
                        ' For one-to-many, start from True and walk up through the parent objects'
                        ' containers until an answer is found.
                        _IsOnFillCompleteRequired = True 'true for a one to many where collection is filled, else reset later
                        Dim oParent As BusinessObject = ParentObject
                        While (oParent IsNot Nothing)
                            'if the root object container is nothing it means that the bo was not fully hydrated and we might have to check the IsOnFillCompleteRequired value later
                            If oParent.Container Is Nothing Then
                                ' A parent with no container ends the walk and keeps the current
                                ' value, which can be set again later through the setter.
                                Exit While
                            End If

                            ' The walk stops at the first container that is top level, has no
                            ' parent, or whose parent has the same Guid. The answer then follows
                            ' that container's read-only flag. For example, a one-to-many child of
                            ' an object in an editable top-level collection gets True.
                            If oParent.Container.Relationship Is Nothing OrElse oParent.Container.ParentObject Is Nothing OrElse oParent.Guid = oParent.Container.ParentObject.Guid Then
                                _IsOnFillCompleteRequired = Not oParent.Container.IsReadOnlyCollection
                                Exit While
                            End If

                            ' A one-to-one container met on the way up turns fill completion off
                            ' for this collection.
                            If oParent.Container IsNot Nothing AndAlso oParent.Container.Relationship IsNot Nothing AndAlso oParent.Container.Relationship.RelationshipType = RelationshipTypeEnum.OneToOne Then
                                _IsOnFillCompleteRequired = False
                                Exit While
                            End If
                            oParent = oParent.Container.ParentObject
                        End While

                    End If
                End If

                Return _IsOnFillCompleteRequired
            End Get
            Set(value As Boolean)
                _IsOnFillCompleteRequired = value
            End Set
        End Property
        ''' <summary>
        ''' Set only through SetCollectionReadOnly. Nothing shown here clears it.
        ''' </summary>
        Public ReadOnly Property IsReadOnlyCollection As Boolean
            Get
                Return _IsReadOnlyCollection
            End Get
        End Property
        Public Sub SetCollectionReadOnly()
            _IsReadOnlyCollection = True
        End Sub

        ''' <summary>
        ''' Child collections return their parent container's list, so every nested collection adds
        ''' to one list kept at the top level. That list is created on first use.
        ''' </summary>
        Public Overridable ReadOnly Property ResourcesToBeDeleted As List(Of ServerResource)
            Get
                If Not ParentObject Is Nothing Then
                    Return ParentObject.Container.ResourcesToBeDeleted
                Else
                    If _ResourcesToBeDeleted Is Nothing Then
                        _ResourcesToBeDeleted = New List(Of ServerResource)
                    End If
                    Return _ResourcesToBeDeleted
                End If
            End Get
        End Property

        ''' <summary>
        ''' Adds the schema properties that MockDataManager returns for this table and context.
        ''' Nothing is added when it returns Nothing.
        ''' </summary>
        Private Sub AddMockPropertiesInSchema()
            Dim mockProps As List(Of ValuePropertyInfo) = MockDataManager.GetMockProps(Schema.TableName, BusinessContext)

            If mockProps IsNot Nothing Then
                'Adding mock properties to the schema
                Parallel.ForEach(mockProps, Sub(oProp)
                                                Schema.Add(oProp)
                                            End Sub)
            End If
        End Sub
        ''' <summary>
        ''' Only dirty objects pull in related data, and the list is taken first because Append can
        ''' add objects to this collection while the loop runs.
        ''' </summary>
        Private Sub GetRelatedObjects()
            Dim dirtyBOs As List(Of BusinessObject) = (From oItem As BusinessObject In Me Where oItem.IsDirty).ToList
            For Each bo In dirtyBOs
                GetRelatedObjects(bo)
            Next
        End Sub

        ''' <summary>
        ''' New objects use the on-create filter and existing ones the on-update filter. A missing
        ''' filter means nothing is appended.
        ''' </summary>
        Private Sub GetRelatedObjects(bo As BusinessObject)
            If bo.IsNewObjectFlag Then
                If bo.FilterForRelatedObjectsOnCreate IsNot Nothing Then
                    AppendRelatedData(bo.FilterForRelatedObjectsOnCreate, bo)
                End If
            Else
                If bo.FilterForRelatedObjectsOnUpdate IsNot Nothing Then
                    AppendRelatedData(bo.FilterForRelatedObjectsOnUpdate, bo)
                End If
            End If
        End Sub

        ''' <summary>
        ''' The filter object passed in is changed in place: a NOT clause on the object's own key is
        ''' added so Append loads the related rows without that object itself.
        ''' </summary>
        Private Sub AppendRelatedData(appendFilter As Filter, bo As BusinessObject)
            If Not appendFilter Is Nothing Then
                Dim strPKeyFilter As String = GetPKeyFilter(bo)
                appendFilter.Add(New FilterItem(" NOT (" + strPKeyFilter + ")"))
                Append(appendFilter, True, True)
            End If
        End Sub

        ''' <summary>
        ''' Builds a SQL condition on the primary-key columns. For a new object it uses the current
        ''' values, and for an existing one the original values, so a key changed in memory still
        ''' matches the stored row.
        ''' </summary>
        Private Function GetPKeyFilter(bo As BusinessObject) As String
            Dim sb As New StringBuilder
            For Each oProp As ValuePropertyInfo In Schema.PrimaryKey
                If sb.Length > 0 Then
                    sb.Append(" AND ")
                End If
                sb.AppendFormat("{0} = ", oProp.ColumnName)
                ' Strings, dates and booleans are quoted with single quotes doubled, so O'Neil
                ' becomes 'O''Neil'. Other types are written as plain text, for example ORDER_NO =
                ' 'A1' AND LINE = 3.
                If oProp.Type Is GetType(String) OrElse oProp.Type Is GetType(Date) OrElse oProp.Type = GetType(Boolean) Then
                    If bo.IsNewObjectFlag Then
                        sb.AppendFormat("'{0}'", Convert.ToString(bo.GetPropertyValue(oProp.Name)).Replace("'", "''"))
                    Else
                        sb.AppendFormat("'{0}'", Convert.ToString(bo.GetOriginalPropertyValue(oProp.Name)).Replace("'", "''"))
                    End If
                Else
                    If bo.IsNewObjectFlag Then
                        sb.AppendFormat("{0}", bo.GetPropertyValue(oProp.Name))
                    Else
                        sb.AppendFormat("{0}", bo.GetOriginalPropertyValue(oProp.Name))
                    End If

                End If
            Next
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Handler signatures for the collection's events. Parameters passed ByRef, such as Issue
        ''' and Cancel, let a handler hand a changed value back to the code that raised the event.
        ''' </summary>
        Public Delegate Sub AddressValidationIssueAddedEventHandler(ByRef Issue As IssueBase)
        Public Delegate Sub AfterCollectionResetEventHandler()
        Public Delegate Sub AfterSaveEventHandler(ByVal SaveSuccessful As Boolean)
        Public Delegate Sub BeforeSaveEventHandler(ByRef Cancel As Boolean)
        Public Delegate Sub CertificationExpirationIssueAddedEventHandler(ByRef Issue As IssueBase)
        Public Delegate Sub ChildCollectionChangedEventEventHandler(ByRef sender As Object)
        Public Delegate Sub DuplicateCustomerExistsValidationIssueAddedEventHandler(ByRef Issue As IssueBase)
        Public Delegate Sub DuplicateCustomerToProspectExistsValidationIssueAddedEventHandler(ByRef Issue As IssueBase)
        Public Delegate Sub MultipleSolicitorExistsValidationIssueAddedEventHandler(ByRef Issue As IssueBase)
        Public Delegate Sub ValidationIssueAddedEventHandler(ByRef Issue As IssueBase)

    End Class

    ''' <summary>
    ''' Holds a primary key as an ordered array of strings, one part per key column, and converts it
    ''' to and from a pipe-separated unique key and a SQL where clause.
    ''' </summary>
    <Serializable()> _
    Public Class ObjectKey
        Implements IObjectKey

#Region " Declarations "

        Private _KeyParts() As String

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Leaves the parts Nothing. ToString then returns an empty string, but GetWhereClause
        ''' needs the parts to be set first.
        ''' </summary>
        Public Sub New()
            'Needed for serialization
        End Sub

        ''' <summary>
        ''' Creates KeyCount empty slots. A count of 0 gives an empty array.
        ''' </summary>
        Public Sub New(ByVal KeyCount As Integer)
            ReDim _KeyParts(KeyCount - 1)
        End Sub

        Public Sub New(ByVal UniqueKey As String)
            'This should come from BusinessObject as BusinessObject.UniqueKey sends out its UniqueKey property.
            Parse(UniqueKey)
        End Sub

        Public Sub New(ByVal Schema As Schema, ByVal Row As DataRow)
            Parse(Schema, Row)
        End Sub

#End Region

#Region " Methods "

        Public ReadOnly Property KeyParts() As String() Implements IObjectKey.KeyParts
            Get
                Return _KeyParts
            End Get
        End Property

        ''' <summary>
        ''' Splits on every pipe: "A|12" gives {"A", "12"}, and an empty string gives one empty
        ''' part.
        ''' </summary>
        Public Sub Parse(ByVal UniqueKey As String) Implements IObjectKey.Parse
            _KeyParts = Regex.Split(UniqueKey, "\|")
        End Sub

        ''' <summary>
        ''' One part per primary-key property, in schema order, taken from the row's column for that
        ''' property.
        ''' </summary>
        Public Sub Parse(ByVal Schema As Schema, ByVal Row As DataRow) Implements IObjectKey.Parse

            'Set the key parts to an array of the proper size and then extract the
            'key values from the row.
            Dim i As Integer
            Dim oKeyProps As PropertyInfoList = Schema.PrimaryKey

            ReDim _KeyParts(oKeyProps.Count - 1)

            For i = 0 To oKeyProps.Count - 1
                _KeyParts(i) = Row.Item(CType(oKeyProps.Item(i), ValuePropertyInfo).ColumnName)
            Next

        End Sub

        ''' <summary>
        ''' Joins the parts with pipes, so it round-trips with Parse(String) as long as no part
        ''' holds a pipe. No parts gives an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String Implements IObjectKey.ToString
            'Turn the key parts into a single string.
            Dim oSB As StringBuilder
            Dim i As Integer

            If _KeyParts Is Nothing OrElse _KeyParts.Length <= 0 Then
                ToString = ""
            Else
                oSB = New StringBuilder
                For i = 0 To _KeyParts.Length - 1
                    If i > 0 Then oSB.Append("|")
                    oSB.Append(_KeyParts(i))
                Next
                ToString = oSB.ToString
            End If
        End Function

        ''' <summary>
        ''' Builds a table-qualified equality test on the key columns, with each value formatted by
        ''' the property's QuotedValue.
        ''' </summary>
        Protected Friend Function GetWhereClause(ByVal Schema As Schema) As String
            Dim oKeyProps As PropertyInfoList
            Dim i As Integer
            Dim oSB As New StringBuilder

            oKeyProps = Schema.PrimaryKey
            ' A single-column key with several parts is treated as one value that contained pipes.
            ' For example, parts {"A", "B"} for key column CODE become TABLE.CODE compared with
            ' QuotedValue("A|B").
            If oKeyProps.Count = 1 AndAlso _KeyParts.Length > 1 Then
                Dim oValueSB As StringBuilder
                Dim sValue As String = String.Empty
                oValueSB = New StringBuilder
                For i = 0 To _KeyParts.Length - 1
                    If i > 0 Then oValueSB.Append("|")
                    oValueSB.Append(_KeyParts(i))
                Next
                sValue = oValueSB.ToString
                oSB.Append(Schema.TableName)
                oSB.Append(".")
                oSB.Append(CType(oKeyProps.Item(0), ValuePropertyInfo).ColumnName)
                oSB.Append("=")
                oSB.Append(CType(oKeyProps.Item(0), ValuePropertyInfo).QuotedValue(sValue))
            Else
                ' Otherwise the columns and parts are paired in order and joined with " and ". Key
                ' columns beyond the number of parts are left out of the clause.
                For i = 0 To oKeyProps.Count - 1
                    If i < _KeyParts.Length Then
                        If i > 0 Then oSB.Append(" and ")
                        oSB.Append(Schema.TableName)
                        oSB.Append(".")
                        oSB.Append(CType(oKeyProps.Item(i), ValuePropertyInfo).ColumnName)
                        oSB.Append("=")
                        oSB.Append(CType(oKeyProps.Item(i), ValuePropertyInfo).QuotedValue(_KeyParts(i)))
                    End If
                Next
            End If
            Return oSB.ToString
        End Function

#End Region

    End Class

End Namespace
