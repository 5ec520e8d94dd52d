Imports Milerel.DataAccess
Imports Milerel.DataServices.Common.Business
Imports Milerel.Logging
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports TIMSS.Common
Imports TIMSS.Enumerations
Imports TIMSS.Exceptions
Imports TIMSS.Interfaces
Imports TIMSS.Server.BusinessMessages.FileUploadDownload

Namespace API.Core
Partial Public MustInherit Class BusinessObjectCollection
    Inherits List(Of BusinessObject)
    Implements IXmlSerializable, ITypedList, ISerializable, IDisposable

#Region " Member Variable Declarations "

#End Region

#Region " Delegates and Events "

#End Region

#Region " Public Methods "

#Region "Command Methods"
#Region " GetCommands, GetDeleteCommands "

    ''' <summary>
    ''' Keeps the first request for each SQL text and preserves order. Returns Nothing when
    ''' PendingCommands is empty, because the result set is only created on the first request.
    ''' </summary>
    Private Function RemoveDuplicateRequests(ByVal PendingCommands As TIMSS.Interfaces.IRequestSet) As TIMSS.Interfaces.IRequestSet

        Dim iCount As Integer
        Dim igCount As Integer
        Dim cmGroupCollection As TIMSS.Interfaces.IRequestSet = Nothing ' temp collection of command objects.
        Dim boolExists As Boolean

        For iCount = 0 To PendingCommands.Count - 1

            If Not cmGroupCollection Is Nothing Then

                boolExists = False

                For igCount = 0 To cmGroupCollection.Count - 1

                    If TIMSS.Common.Utilities.StringsEqual(cmGroupCollection(igCount).SQL, PendingCommands(iCount).SQL) Then

                        boolExists = True

                    End If

                Next

                If Not boolExists Then

                    cmGroupCollection.Add(PendingCommands(iCount))

                End If
            Else
                cmGroupCollection = New RequestSet
                cmGroupCollection.Add(PendingCommands(iCount))
            End If
        Next

        Return cmGroupCollection
    End Function

    ''' <summary>
    ''' Pending delete requests go ahead of every object's own requests. The guard reads the field,
    ''' so an override of GetDeleteCommands is skipped while the field is empty.
    ''' </summary>
    Public Function GetCommands() As TIMSS.Interfaces.IRequestSet

        Dim cmCollection As New RequestSet

        If Not _PendingCommands Is Nothing AndAlso _PendingCommands.Count > 0 Then

            cmCollection.Add(GetDeleteCommands())

        End If

        For Each oBusinessObject As BusinessObject In Me

            cmCollection.Add(oBusinessObject.GetCommands())

        Next

        Return cmCollection
    End Function

    Public Overridable Function GetDeleteCommands() As TIMSS.Interfaces.IRequestSet
        Return _PendingCommands
    End Function

#End Region
#End Region

#Region "Item Addind, Removing & Searching"

    ''' <summary>
    ''' Finds the first object that matches the provided collection of predicates.
    ''' If no object matches the predicate, null is returned
    ''' </summary>
    ''' <param name="Predicates">Collection of predicates used to find the objects</param>
    ''' <returns>BusinessObject</returns>
    Protected Function FindObject(ByVal Predicates As ListDictionary) As BusinessObject

        Dim arrMatches As BusinessObject()

        arrMatches = FindAll(Predicates)
        If arrMatches.Length > 0 Then

            Return arrMatches(0)

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Finds the first object that matches the provided propertyname and value.
    ''' If no object matches the predicate, null is returned
    ''' </summary>
    ''' <param name="PropertyName">Name of the property used for the search</param>
    ''' <param name="Value">Value the object must match</param>
    ''' <returns>BusinessObject</returns>
    Protected Function FindObject(ByVal PropertyName As String, ByVal Value As Object) As BusinessObject
        Dim intSearchIndex As Integer
        Try
            intSearchIndex = IndexOf(PropertyName, Value)
            If intSearchIndex >= 0 Then
                Return Me(intSearchIndex)
            Else
                Return Nothing
            End If
        Catch ex As System.Exception
            _logger.Error(BusinessContext, String.Format("Error occurred in FindObject: {0}", System.Environment.NewLine), ex)
            ' The exception is logged, then wrapped so callers see TimssException.
            Throw New TimssException("BusinessObjectCollection.FindObject: ", ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies the objects of this collection into an array.
    ''' </summary>
    ''' <returns>BusinessObject array</returns>
    Private Shadows Function ToArray() As BusinessObject()

        ' With Count 0 this declares a zero-length array, so callers get an empty array rather
        ' than Nothing.
        Dim arrObjects(Count - 1) As BusinessObject
        Dim intIndex As Integer

        For intIndex = 0 To Count - 1

            arrObjects(intIndex) = Me(intIndex)

        Next

        Return arrObjects

    End Function

    ''' <summary>
    ''' Returns all objects that match the provided collection of predicates.
    ''' If no object matches the predicate, an empty array is returned
    ''' </summary>
    ''' <param name="Predicates">Collection of predicates used to find the objects</param>
    ''' <returns>BusinessObject array</returns>
    Public Function FindAll(ByVal Predicates As ListDictionary) As BusinessObject()

        _logger.Debug(BusinessContext, "Entering FindAll(ByVal Predicates As Specialized.ListDictionary)")

        Dim oBusinessObject As BusinessObject
        Dim oProperty As PropertyDescriptor
        Dim oComparer As New CaseInsensitiveComparer
        Dim oMatches As ArrayList
        ' A snapshot, so the loop is not affected by changes to the list.
        Dim arrObjects As BusinessObject() = ToArray()
        Dim boolMatches As Boolean
        Dim oEnumerator As IDictionaryEnumerator

        Dim dict As New Dictionary(Of String, PropertyDescriptor)

        Dim De As DictionaryEntry

        oMatches = New ArrayList

        oEnumerator = Predicates.GetEnumerator()

        While oEnumerator.MoveNext()

            De = CType(oEnumerator.Current, DictionaryEntry)

            If Not dict.ContainsKey(CStr(De.Key)) Then
                oProperty = [Global].App.TypeCache.GetProperties(_ItemType).Find(CStr(De.Key), True)
                ' Property names are looked up ignoring case, once per key. A key that names no
                ' property is stored as Nothing, and then no object matches.
                dict.Add(CStr(De.Key), oProperty)
            End If

        End While

        ' This is only true when Predicates is empty, so no predicates returns no matches, not all
        ' objects.
        If dict.Count = 0 Then
            ' No valid key in the predicat collection found
            Return CType(oMatches.ToArray(GetType(BusinessObject)), BusinessObject())
        End If

        For Each oBusinessObject In arrObjects

            oEnumerator = Predicates.GetEnumerator()

            While oEnumerator.MoveNext()

                De = CType(oEnumerator.Current, DictionaryEntry)

                oProperty = dict.Item(CStr(De.Key))

                ' Strings compare ignoring case, so "abc" matches "ABC". Other values go through
                ' the default comparer, which throws when the two types differ, for example
                ' Integer against String. Nothing matches Nothing.
                If Not oProperty Is Nothing AndAlso oComparer.Compare(oProperty.GetValue(oBusinessObject), De.Value) = 0 Then

                    boolMatches = True

                Else

                    boolMatches = False
                    Exit While

                End If

            End While

            If boolMatches Then

                oMatches.Add(oBusinessObject)
                ' Reset so the next object starts unmatched.
                boolMatches = False

            End If

        Next

        _logger.Debug(BusinessContext, "Exiting FindAll(ByVal Predicates As Specialized.ListDictionary)")

        Return CType(oMatches.ToArray(GetType(BusinessObject)), BusinessObject())

    End Function

    ''' <summary>
    ''' Returns all objects from the specified source collection that match the provided propertyname and value.
    ''' If no objects match, an empty array is returned
    ''' </summary>
    ''' <param name="Source">IList object that will serve as the source for matching objects</param>
    ''' <param name="PropertyName">Name of the property used for the search</param>
    ''' <param name="Value">Value the object must match</param>
    ''' <returns>BusinessObject array</returns>
    Protected Function FindAll(ByVal Source As IList, ByVal PropertyName As String, ByVal Value As Object) As BusinessObject()

        _logger.Debug(BusinessContext, "Entering FindAll(ByVal Source As IList, ByVal PropertyName As String, ByVal Value As Object)")

        Dim intIndex As Integer
        Dim oProperty As PropertyDescriptor
        Dim oComparer As CaseInsensitiveComparer
        Dim oMatches As ArrayList

        oMatches = New ArrayList

        oProperty = [Global].App.TypeCache.GetProperties(_ItemType).Find(PropertyName, True)

        If Not oProperty Is Nothing Then

            oComparer = New CaseInsensitiveComparer

            For intIndex = 0 To Source.Count - 1

                If oComparer.Compare(oProperty.GetValue(Source(intIndex)), Value) = 0 Then

                    oMatches.Add(Source(intIndex))

                End If

            Next

        End If

        _logger.Debug(BusinessContext, "Exiting FindAll(ByVal Source As IList, ByVal PropertyName As String, ByVal Value As Object)")
        Return CType(oMatches.ToArray(GetType(BusinessObject)), BusinessObject())

    End Function

    ''' <summary>
    ''' Returns all objects from int this collection that match the provided propertyname and value.
    ''' If no objects match, an empty array is returned
    ''' </summary>
    ''' <param name="PropertyName">Name of the property used for the search</param>
    ''' <param name="Value">Value the object must match</param>
    ''' <returns>BusinessObject array</returns>
    Protected Function FindAll(ByVal PropertyName As String, ByVal Value As Object) As BusinessObject()

        Return FindAll(Me, PropertyName, Value)

    End Function

    ''' <summary>
    ''' Returns the index of the first occurence of an object that matches the provided propertyname and value.
    ''' </summary>
    ''' <param name="oProperty">PropertyDescriptor of the property used for the search</param>
    ''' <param name="Value">Value the object must match</param>
    ''' <returns>Object index</returns>
    Protected Function IndexOf(ByVal oProperty As PropertyDescriptor, ByVal Value As Object) As Integer
        Return IndexOf(Me, oProperty, Value)
    End Function

    Protected Function IndexOf(ByVal PropertyName As String, ByVal Value As Object) As Integer
        Return IndexOf([Global].App.TypeCache.GetProperties(_ItemType).Find(PropertyName, True), Value)
    End Function

    Protected Function IndexOfKey(ByVal UniqueKey As String) As Integer
        ' Matches on the UniqueKey property using the same case-insensitive comparison.
        Return IndexOf([Global].App.TypeCache.GetProperties(_ItemType).Find("UniqueKey", True), CObj(UniqueKey))
    End Function

    Public Function IndexOfUniqueId(ByVal Id As Integer) As Integer
        For i As Integer = 0 To Me.Count - 1
            If Me.Item(i).ObjectUniqueId = Id Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the index of the first occurence of an object that matches the provided propertyname and value.
    ''' </summary>
    ''' <param name="Source">IList object that will serve as the source for matching objects</param>
    ''' <param name="oProperty">PropertyDescriptor of the property used for the search</param>
    ''' <param name="Value">Value the object must match</param>
    ''' <returns>Object index</returns>
    Protected Function IndexOf(ByVal Source As IList, ByVal oProperty As PropertyDescriptor, ByVal Value As Object) As Integer

        Dim intIndex As Integer
        Dim oComparer As CaseInsensitiveComparer

        If Not oProperty Is Nothing Then

            oComparer = New CaseInsensitiveComparer

            For intIndex = 0 To Source.Count - 1

                ' Returns the first match. The result is -1 when the property is Nothing, for
                ' example an unknown name, or when nothing matches.
                If oComparer.Compare(oProperty.GetValue(Source(intIndex)), Value) = 0 Then Return intIndex

            Next

        End If

        Return -1

    End Function

    Public Sub TriggerChildCollectionChangedEvent()
        RaiseEvent ChildCollectionChangedEvent(Me)
    End Sub

    Public Sub TriggerValidationIssueAddedEvent(ByRef Issue As Validation.IssueBase)
        ' Issues bubble to the root object's container when there is one. Handlers on this
        ' collection fire only when it has no parent or the root has no container. The same rule
        ' holds for the Trigger methods below.
        If Me.ParentObject Is Nothing OrElse Me.ParentObject.RootObject.Container Is Nothing Then
            RaiseEvent ValidationIssueAdded(Issue)
        Else
            Me.ParentObject.RootObject.Container.TriggerValidationIssueAddedEvent(Issue)
        End If
    End Sub

    Public Sub TriggerAddressValidationIssueAddedEvent(ByRef Issue As Validation.IssueBase)
        If Me.ParentObject Is Nothing OrElse Me.ParentObject.RootObject.Container Is Nothing Then
            RaiseEvent AddressValidationIssueAdded(Issue)
        Else
            Me.ParentObject.RootObject.Container.TriggerAddressValidationIssueAddedEvent(Issue)
        End If
    End Sub

    Public Sub TriggerDuplicateCustomerExistsValidationIssueAddedEvent(ByRef Issue As Validation.IssueBase)
        If Me.ParentObject Is Nothing OrElse Me.ParentObject.RootObject.Container Is Nothing Then
            RaiseEvent DuplicateCustomerExistsValidationIssueAdded(Issue)
        Else
            Me.ParentObject.RootObject.Container.TriggerDuplicateCustomerExistsValidationIssueAddedEvent(Issue)
        End If
    End Sub

    Public Sub TriggerCertificationExpirationIssueAddedEvent(ByRef Issue As Validation.IssueBase)
        If Me.ParentObject Is Nothing OrElse Me.ParentObject.RootObject.Container Is Nothing Then
            RaiseEvent CertificationExpirationIssueAdded(Issue)
        Else
            Me.ParentObject.RootObject.Container.TriggerCertificationExpirationIssueAddedEvent(Issue)
        End If
    End Sub

    Public Sub TriggerMultipleSolicitorExistsValidationIssueAddedEvent(ByRef Issue As Validation.IssueBase)
        If Me.ParentObject Is Nothing OrElse Me.ParentObject.RootObject.Container Is Nothing Then
            RaiseEvent MultipleSolicitorExistsValidationIssueAdded(Issue)
        Else
            Me.ParentObject.RootObject.Container.TriggerMultipleSolicitorExistsValidationIssueAddedEvent(Issue)
        End If
    End Sub

    Public Sub TriggerDuplicateCustomerToProspectExistsValidationIssueAddedEvent(ByRef Issue As Validation.IssueBase)
        If Me.ParentObject Is Nothing OrElse Me.ParentObject.RootObject.Container Is Nothing Then
            RaiseEvent DuplicateCustomerToProspectExistsValidationIssueAdded(Issue)
        Else
            Me.ParentObject.RootObject.Container.TriggerDuplicateCustomerToProspectExistsValidationIssueAddedEvent(Issue)
        End If
    End Sub
#End Region

#Region " Public Add "

    ''' <summary>
    ''' Appends the resource to the collection of resources to be deleted
    ''' </summary>
    ''' <param name="ResourceType">Type of the resource</param>
    ''' <param name="Subfolder">Subfolder within the root folder (None if this is in the root)</param>
    ''' <param name="FileName">Name of the file (with no path information)</param>
    Public Sub AddAppServerResourceToBeDeleted(ByVal ResourceType As UploadResourceType, ByVal Subfolder As String, ByVal FileName As String)
        ResourcesToBeDeleted.Add(New Milerel.ThirdPartyInterfaces.ServerResource(ResourceType, Subfolder, FileName))
    End Sub

    Public Sub ClearSystemResourceToBeDeletedOnSave()
        ' The list is emptied before the field is dropped, so anyone holding the old list sees it
        ' empty.
        ResourcesToBeDeleted.Clear()
        _ResourcesToBeDeleted = Nothing
    End Sub

    Public Overridable Overloads Function Add() As BusinessObject

        Dim args(0) As Object
        Dim instanceType As System.Type = _ItemType

        _logger.Debug(BusinessContext, "Executing Add()")

        If instanceType IsNot Nothing Then

            _logger.Debug(BusinessContext, String.Format("Executing Add() for type {0}", instanceType.Name))

            args(0) = Me

            'Need to pass the args as the 3rd last parameter. When args was a named parameter the server code threw an exception as the system was unable to create the instance of the specific object 
            Dim bo As BusinessObject = CType(instanceType.Assembly.CreateInstance(instanceType.FullName, True, System.Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObject)

            bo.IsNewObjectFlag = True

            MyBase.Add(bo)
            ' The object is in both the list and the data table before SetDefaults and
            ' AfterSetDefaults run.
            Me.Dataset.Tables(Schema.TableName).Rows.Add(bo.SourceRow)

            bo.SetDefaults()
            bo.AfterSetDefaults()

            Return bo

        Else

            _logger.Error(BusinessContext, "In Add() _ItemType is Nothing and no instance created")
            ' Without an item type nothing is created, and callers get Nothing.
            Return Nothing

        End If

    End Function

    Public Overridable Overloads Function Add(ByVal objectProperties As Dictionary(Of String, String)) As BusinessObject

        Dim args(0) As Object
        Dim instanceType As System.Type = _ItemType

        If instanceType IsNot Nothing Then

            args(0) = Me

            'Need to pass the args as the 3rd last parameter. When args was a named parameter the server code threw an exception as the system was unable to create the instance of the specific object 
            Dim bo As BusinessObject = CType(instanceType.Assembly.CreateInstance(instanceType.FullName, True, System.Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObject)

            bo.IsNewObjectFlag = True

            MyBase.Add(bo)
            Me.Dataset.Tables(Schema.TableName).Rows.Add(bo.SourceRow)
            ' Supplied values are applied before SetDefaults runs.
            CopyProperties(bo, objectProperties)
            bo.SetDefaults()
            bo.AfterSetDefaults()

            Return bo

        Else

            ' No instance and no log entry when the item type is missing.
            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Only schema value properties are set. A missing key or an empty string leaves the property
    ''' unchanged, so this cannot set a value to empty.
    ''' </summary>
    Protected Friend Sub CopyProperties(ByVal currentObject As BusinessObject, ByVal objectProperties As Dictionary(Of String, String))
        For Each vpi As ValuePropertyInfo In currentObject.Schema.ValueProperties
            If objectProperties.ContainsKey(vpi.Name) AndAlso Not String.IsNullOrEmpty(objectProperties(vpi.Name)) Then
                currentObject.SetPropertyValue(vpi, objectProperties(vpi.Name), ValuePropogationFlags.Copy)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Wraps an existing row. Unlike the other Add overloads, no defaults are applied.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal container As BusinessObjectCollection, ByVal row As DataRow) As BusinessObject

        Dim instanceType As System.Type
        Dim args(1) As Object

        Try
            _logger.Debug(BusinessContext, "Executing Add(ByVal container As BusinessObjectCollection, ByVal row As DataRow)")

            instanceType = _ItemType

            If instanceType IsNot Nothing Then

                _logger.Debug(BusinessContext, String.Format("Executing Add() for type {0}", instanceType.Name))

                args(0) = container
                args(1) = row

                Dim bo As BusinessObject = CType(instanceType.Assembly.CreateInstance(instanceType.FullName, True, System.Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObject)
                bo.IsNewObjectFlag = True

                MyBase.Add(bo)
                Dim targetTable As DataTable = Me.Dataset.Tables(Me.Schema.TableName)
                If bo.SourceRow.RowState = DataRowState.Detached OrElse bo.SourceRow.Table IsNot targetTable Then
                    targetTable.Rows.Add(bo.SourceRow)
                End If
                Return bo

            Else

                _logger.Error(BusinessContext, "In Add() _ItemType is Nothing and no instance created")
                Return Nothing

            End If

        Catch ex As System.Exception
            _logger.Error(BusinessContext, String.Format("Exception occurred in Add : {0}", System.Environment.NewLine), ex)
            Throw
        End Try

    End Function

#End Region

#Region " Remove "

    ''' <summary>
    ''' Related data is appended for any existing object before CanDelete is checked, so it is
    ''' appended even when the object stays. When CanDelete is False nothing is removed and no error
    ''' is raised.
    ''' </summary>
    Public Overridable Sub Remove(ByVal currentItem As BusinessObject)
        Try
            If Not currentItem.IsNewObjectFlag Then
                ' Only update related object records if the object is not new
                Me.AppendRelatedData(currentItem.FilterForRelatedObjectsOnDelete, currentItem)
            End If
            If currentItem.CanDelete Then
                MyBase.Remove(currentItem)
                ' Called only after the object has left the list.
                OnRemove(currentItem)
            End If

        Catch ex As System.Exception
            _logger.Error(BusinessContext, String.Format("Error occurred while removing the item : {0}", ex.Message))
            Throw
        End Try
    End Sub

    Protected Overridable Sub RemoveItem(ByVal index As Integer)
        RemoveAt(index)
    End Sub

    Public Sub RemoveAt(ByVal index As Integer)

        Dim oItem As BusinessObject

        Try
            _logger.Debug(BusinessContext, String.Format("Executing RemoveAt for index : {0}", index))

            oItem = Item(index)
            ' Index removal goes through the overridable Remove, so CanDelete and related-data
            ' handling apply here too. A bad index throws, is logged and is rethrown.
            Remove(oItem)

        Catch ex As System.Exception
            _logger.Error(BusinessContext, String.Format("Error occurred while removing the item : {0}", System.Environment.NewLine), ex)
            Throw

        End Try
    End Sub
#End Region

#Region " Merge"

    Private Sub MergeDataTableSchema(ByRef newTable As DataTable, ByRef originalTable As DataTable)
        ' Clone copies structure without rows, so only the missing columns are added to newTable
        ' and no data changes.
        Dim missingSchemaTable = originalTable.Clone
        newTable.Merge(missingSchemaTable, True, System.Data.MissingSchemaAction.Add)
    End Sub

    Public Sub Merge(ByVal collection As BusinessObjectCollection)
        Dim bo As BusinessObject
        Dim foundRow As DataRow
        ' Prep the new data tables by adding any missing columns in the new table.
        ' This is needed because the table could have been loaded from a data stream that doesn't match the controls schema.
        MergeDataTableSchema(Me.Table, collection.Table)
        For Each oBusinessObject As BusinessObject In collection
            If Not oBusinessObject.SourceRow.RowState = DataRowState.Deleted Then
                If oBusinessObject.SourceRow.RowState = DataRowState.Modified Then
                    ' Upsert changes the current version and keeps the original, so the local row
                    ' ends up Modified. It runs before the primary-key lookup so that a row it
                    ' inserts is found.
                    Me.Table.LoadDataRow(oBusinessObject.SourceRow.ItemArray, LoadOption.Upsert)
                End If
                ' The lookup uses the table's primary key. A table without a primary key makes
                ' Rows.Find throw.
                foundRow = Table.Rows.Find(oBusinessObject.GetPrimaryKeyValues(oBusinessObject.SourceRow))
                ' A new or unchanged row that is missing from the table is imported and wrapped in
                ' a new object. ClonedObjectHashCode on the incoming object is set to that
                ' object's hash code, so the pruning pass below treats it as matched.
                If (oBusinessObject.SourceRow.RowState = DataRowState.Unchanged Or oBusinessObject.IsNewObjectFlag) AndAlso foundRow Is Nothing Then

                    Table.ImportRow(oBusinessObject.SourceRow)
                    bo = Add(Me, Table.Rows(Table.Rows.Count - 1))
                    oBusinessObject.ClonedObjectHashCode = bo.GetHashCode

                End If
                ' For unchanged incoming rows, the incoming values replace the local ones and any
                ' local edits are discarded.
                If oBusinessObject.SourceRow.RowState = DataRowState.Unchanged AndAlso Not foundRow Is Nothing Then
                    ' Remove any changes from the DataTable
                    Me.Table.LoadDataRow(oBusinessObject.SourceRow.ItemArray, LoadOption.OverwriteChanges)
                End If
                If oBusinessObject.SourceRow.RowState = DataRowState.Added AndAlso Not foundRow Is Nothing Then
                    Me.Table.LoadDataRow(oBusinessObject.SourceRow.ItemArray, LoadOption.Upsert)
                End If
                If oBusinessObject.SourceRow.RowState = DataRowState.Modified AndAlso Not foundRow Is Nothing AndAlso IndexOfKey(oBusinessObject.UniqueKey) < 0 Then
                    bo = Add(Me, foundRow)
                    oBusinessObject.ClonedObjectHashCode = bo.GetHashCode
                End If
                ' This needs a local object with the same UniqueKey. If IndexOfKey returns -1,
                ' Item(-1) throws and the merge stops partway through.
                Item(IndexOfKey(oBusinessObject.UniqueKey)).Merge(oBusinessObject)
            End If
        Next
        ' Pruning runs only when the incoming collection has a parent. A local object is removed
        ' unless some non-deleted incoming object carries its hash code in ClonedObjectHashCode.
        ' The incoming collection should therefore come from DeepCopy of this one, or have been
        ' matched by the import step above.
        If Not collection.ParentObject Is Nothing Then
            Dim currentItemsHashList As New ArrayList
            For Each bo In Me
                currentItemsHashList.Add(bo)
            Next
            For Each bo In collection
                If Not bo.SourceRow.RowState = DataRowState.Deleted Then
                    For Each currentItem As BusinessObject In currentItemsHashList
                        If currentItem.GetHashCode = bo.ClonedObjectHashCode Then
                            currentItemsHashList.Remove(currentItem)
                            ' Exit For is required because currentItemsHashList is changed inside
                            ' its own enumeration; continuing the loop would throw.
                            Exit For
                        End If
                    Next
                End If
            Next
            For Each removedItem As BusinessObject In currentItemsHashList
                ' Removal goes through Remove, so an item whose CanDelete is False stays in the
                ' collection.
                Remove(removedItem)
            Next
        End If
    End Sub


#End Region

#Region " DeepCopy "

    Public Function DeepCopy() As BusinessObjectCollection
        Return DeepCopy(Nothing, 0)
    End Function

    Public Function DeepCopy(ByVal CloneParentObject As BusinessObject) As BusinessObjectCollection
        Return DeepCopy(CloneParentObject, 0)
    End Function

    Public Function DeepCopy(ByVal CloneParentObject As BusinessObject, ByVal TopLevelObjectHashCode As Integer) As BusinessObjectCollection
        Dim newCollection As BusinessObjectCollection = CType([Global].GetCollection(BusinessContext, MyClass.GetType, Name, CloneParentObject), BusinessObjectCollection)
        ' Prep the new data tables by adding any missing schema to the new table.
        ' This is needed because the table could have been loaded from a xml stream that doesn't match the controls schema.
        MergeDataTableSchema(newCollection.Table, Me.Table)
        ' Loop through all properties of this collection and copy them to the new collection
        Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me.GetType)
        For Each MyProperty As PropertyDescriptor In pdc
            ' Only set the property on the clone object if it's value differs from the default value of the source object.
            ' This avoids trying to set the value of readonly properties (unless the current value is different)
            If BusinessObject.ValueCopyRequired(MyProperty) Then
                Dim objValue As Object = MyProperty.GetValue(Me)
                MyProperty.SetValue(newCollection, objValue)
            End If
        Next
        For Each bo As BusinessObject In Me
            ' A TopLevelObjectHashCode of 0 copies every object. Any other value copies only the
            ' object whose hash code equals it.
            If TopLevelObjectHashCode = 0 OrElse bo.GetHashCode = TopLevelObjectHashCode Then
                ' Deleted objects are not copied, so a later Merge from this copy removes them
                ' when the copy has a parent.
                If Not bo.ObjectState = BusinessObjectState.Deleted Then
                    Dim newBO As BusinessObject = CType(bo.DeepCopy(newCollection), BusinessObject)
                    ' bo.DeepCopy has already added the copy to newCollection. IsNewObjectFlag is
                    ' cleared and then restored, so the copy keeps its new or existing state.
                    Dim isNew As Boolean = newBO.IsNewObjectFlag
                    newBO.IsNewObjectFlag = False
                    ' This links the copy back to its source object. Merge uses the link to decide
                    ' which local objects to keep.
                    newBO.ClonedObjectHashCode = bo.GetHashCode
                    newBO.IsNewObjectFlag = isNew
                End If
            End If
        Next
        ' This runs after the properties and objects are copied, so overrides see a fully filled
        ' collection.
        SetCustomProperties(newCollection)

        Return newCollection
    End Function

    Protected Overridable Sub SetCustomProperties(ByVal newCollection As BusinessObjectCollection)

    End Sub

#End Region

#Region "Xml Serialization"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        ' IXmlSerializable expects Nothing here; the layout comes from ReadXml and WriteXml.
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Dim blnSerializationContextWasNothing As Boolean
        ' A context is created, and later cleaned up, only when none exists. Nested collections
        ' then share the outer call's context.
        blnSerializationContextWasNothing = (SerializationContextManager.SerializationContext Is Nothing)
        Try
            If blnSerializationContextWasNothing Then
                SerializationContextManager.InitializeSerializationContext(XmlSerializationPropertyTypes.PrimaryKeys Or XmlSerializationPropertyTypes.Data, Me.GetType, False)
            End If
            SerializationContextManager.SerializationContext.DeserializeBusinessObjectCollection(Me, reader)
        Finally
            Try
                If blnSerializationContextWasNothing Then
                    SerializationContextManager.CleanUpSerializationContext()
                End If
            Catch ex As System.Exception
                ' swallow exception - cleanup should not have any dependencies on the framework
            End Try
        End Try
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim blnSerializationContextWasNothing As Boolean
        blnSerializationContextWasNothing = (SerializationContextManager.SerializationContext Is Nothing)
        Try
            If blnSerializationContextWasNothing Then
                SerializationContextManager.InitializeSerializationContext(XmlSerializationPropertyTypes.PrimaryKeys Or XmlSerializationPropertyTypes.Data, Me.GetType, False)
            End If
            SerializationContextManager.SerializationContext.SerializeBusinessObjectCollection(Me, writer)
        Finally
            Try
                If blnSerializationContextWasNothing Then
                    SerializationContextManager.CleanUpSerializationContext()
                End If
            Catch ex As System.Exception
                ' swallow exception - cleanup should not have any dependencies on the framework
            End Try
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Returns sequence number mapped to property name, for value properties only.
    ''' </summary>
    Private Function SortPropertiesBySequence(ByVal inputSchema As Schema) As SortedList
        ' Sorting value properties in the correct sequence
        Dim sl As New SortedList
        For Each pi As PropertyInfo In inputSchema
            If pi.IsValueType Then
                Dim vpi As ValuePropertyInfo = CType(pi, ValuePropertyInfo)
                If vpi.PropertySequenceNumber > 0 AndAlso vpi.PropertySequenceNumber < ValuePropertyInfo.C_MAX_PROPERTY_SEQUENCE_NUMBER Then
                    sl.Add(NextFreeKey(sl, vpi.PropertySequenceNumber), vpi.Name)
                Else
                    ' Sequence numbers outside 1..1023 are offset by the number of entries so far.
                    ' A key that is already taken moves on to the next free number.
                    sl.Add(NextFreeKey(sl, vpi.PropertySequenceNumber + sl.Count), vpi.Name)
                End If
            End If
        Next
        Return sl
    End Function

    Private Shared Function NextFreeKey(ByVal sl As SortedList, ByVal key As Integer) As Integer
        While sl.ContainsKey(key)
            key += 1
        End While
        Return key
    End Function

    Public Sub RehydrateValidationIssues(ByVal originalBOC As BusinessObjectCollection)
        ' Validate rebuilds the local issues. Then each local issue takes the selected response
        ' received under the same key.
        Validate()
        For Each vi As Validation.IssueBase In Me.ValidationIssues
            FindCorrespondingValidationIssue(originalBOC, vi)
        Next

    End Sub

    Private Sub FindCorrespondingValidationIssue(ByVal originalBOC As BusinessObjectCollection, ByVal localIssue As Validation.IssueBase)
        Dim receivedIssueResponse As Validation.IssueResponse
        For Each receivedIssueKey As String In originalBOC.ValidationIssueResponses.Keys
            If localIssue.Key = receivedIssueKey Then
                receivedIssueResponse = originalBOC.ValidationIssueResponses.Item(receivedIssueKey)
                For Each ir As Validation.IssueResponse In localIssue.Responses
                    ' Responses match by Value. An issue with no matching key or value keeps its
                    ' current selection.
                    If ir.Value = receivedIssueResponse.Value Then
                        localIssue.Responses.SelectedResponse = ir
                        ' Only the first matching response is selected.
                        Return
                    End If
                Next
            End If
        Next

    End Sub


    Private Function ValidationIssuesMatch(ByVal currentLocalIssue As Validation.IssueBase, ByVal receivedIssueKey As String) As Boolean
        Return currentLocalIssue.Key = receivedIssueKey
    End Function

    ''' <summary>
    ''' Determines whether the property may be written when the record is updated.
    ''' </summary>
    Private Function IsUpdatableProperty(ByVal PI As PropertyInfo) As Boolean
        ' Do not update audit fields
        Dim protectedColumns As String() = {"ADDDATE", "ADDOPER", "MODDATE", "MODOPER"}

        ' A property is updatable only if it is a value property, not part of the primary key, not
        ' read-only on update, mapped to a column, and not an audit column. The column check
        ' ignores case, so "ModDate" is excluded.
        If PI.IsValueType AndAlso Not Schema.PrimaryKey.ContainsColumn(PI.Name) AndAlso Not PI.IsReadOnly.OnUpdate AndAlso
            Not String.IsNullOrEmpty(CType(PI, ValuePropertyInfo).ColumnName) AndAlso
            Array.IndexOf(protectedColumns, CType(PI, ValuePropertyInfo).ColumnName.ToUpper) = -1 Then
            Return True
        End If

        Return False

    End Function

#End Region

End Class


End Namespace
