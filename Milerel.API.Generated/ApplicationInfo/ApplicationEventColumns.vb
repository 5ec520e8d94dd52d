' Provides a typed, serializable collection of application event column records stored in the
' APP_EVENT_COLUMN table. InitializeClass names the collection and records the list and item
' interface types, resolving their concrete API types through [Global].App. InitializeSchema
' describes each table column, including its three-part key and its lookups. Fill replaces the
' shared Filter with the three key fields before loading. Find and FindAll apply their predicate
' to the collection returned by Expand, and the other typed members cast or pass through to the
' base collection, logging each call.
Imports System.ComponentModel
Imports System.Runtime
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace ApplicationInfo

<System.Serializable()>
<Description("ApplicationEventColumns")>
<Bindable(true),ListBindable(true)>
Public Class ApplicationEventColumns
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' Shared by every instance, and Shadows hides any logger the base class declares, so calls in
    ''' this class log under this class.
    ''' </summary>
    Private Shared Shadows ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user and organization identifiers straight to the base collection.
    ''' </summary>
    Public Sub New(UserId As string, OrgId As string, OrgUnitId As string)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(Name As string, ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor, needed for the Serializable attribute to restore an instance.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info,context)
    End Sub

Protected Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")
    ' A name that is already set is kept, and the default is used only when Name is empty.
    If Not Me.Name.Length > 0 Then Name = "ApplicationEventColumns"
    Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo
    ' _List and _Item hold the interface types, and _ListType and _ItemType hold the concrete
    ' types resolved from them. InitializeSchema falls back to _List.FullName for its schema name.
    _List = GetType(ApplicationEventColumns)
    _ListType = [Global].App.GetAPITypeForInterface(_List)
    _Item = GetType(ApplicationEventColumn)
    _ItemType = [Global].App.GetAPITypeForInterface(_Item)
    _logger.Debug("Exiting InitializeClass()")
End Sub


''' <summary>
''' An index outside the range returns Nothing instead of throwing. For example, with Count 3,
''' indexes -1 and 3 both give Nothing, and 0 to 2 return items cast to ApplicationEventColumn.
''' </summary>
Default Public Shadows ReadOnly Property Item(nIndex As Integer) As ApplicationEventColumn
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), ApplicationEventColumn)
            Else
                Return Nothing
            End If
        End Get
    End Property

''' <summary>
''' A null predicate throws ArgumentNullException. The search runs over the collection from Expand,
''' not only the current items, and returns the first match or Nothing.
''' </summary>
Public Shadows Function Find(Match as Predicate(Of ApplicationEventColumn)) As ApplicationEventColumn

		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEventColumn))")
		If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
		Dim objCollection As ApplicationEventColumns = Me.Expand()
        Return objCollection.Cast(Of ApplicationEventColumn)().FirstOrDefault(Function(obj) Match(obj))
    End Function

''' <summary>
''' Returns a new List, which is empty when nothing matches. Adding to or removing from that list
''' does not change this collection.
''' </summary>
Public Shadows Function FindAll(Match as Predicate(Of ApplicationEventColumn)) As List(Of ApplicationEventColumn)

		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEventColumn))")
		If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
		Dim objCollection As ApplicationEventColumns = Me.Expand()
        Return objCollection.Cast(Of ApplicationEventColumn)().Where(Function(obj) Match(obj)).ToList()
    End Function

''' <summary>
''' Typed wrappers over the base Expand overloads, and the base result is converted to
''' ApplicationEventColumns on return. The filter and append overloads pass their arguments through
''' unchanged.
''' </summary>
Public Shadows Function Expand() As ApplicationEventColumns
		_logger.Debug(Me.BusinessContext,"Executing Expand()")
		Return  MyBase.Expand()
	End Function

		Public Shadows Function Expand(newFilter as Filter) As ApplicationEventColumns
		    _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter)")
		    Return  MyBase.Expand(newFilter)
		End Function

		Public Shadows Function Expand(newFilter as Filter,ByVal append as Boolean) As ApplicationEventColumns
		    _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		    Return  MyBase.Expand(newFilter,append)
		End Function
''' <summary>
''' Reset runs first so that criteria from earlier Fill calls or callers do not build up. The three
''' fields are the schema's key positions 1, 2 and 3, so Fill("APP", code, key) aims at a single
''' key.
''' </summary>
Public Overridable Overloads Sub Fill(ByVal Subsystem As string , ByVal EventCode As string , ByVal ColumnKey As string)
 _logger.Debug(Me.BusinessContext,"Executing Fill(ByVal Subsystem As String,ByVal EventCode As String,ByVal ColumnKey As String)")
 Me.Filter.Reset()
 Me.Filter.Add("Subsystem",Subsystem)
 Me.Filter.Add("EventCode",EventCode)
 Me.Filter.Add("ColumnKey",ColumnKey)
 Me.Fill()
End Sub

''' <summary>
''' The new item's index is taken as Count - 1 after the base add. For example, adding to an empty
''' collection returns 0.
''' </summary>
Public Overridable Overloads Function Add(Item As ApplicationEventColumn) As Integer
    _logger.Debug(Me.BusinessContext,"Execuint Add(ByVal Item As ApplicationInfo.ApplicationEventColumn)")
    MyBase.Add(Item)
    Return Me.Count - 1
End Function

''' <summary>
''' Lets the base collection create and add a new item, and returns that item instead of an index.
''' </summary>
Public Overridable Overloads Function Add() As ApplicationEventColumn
		_logger.Debug(Me.BusinessContext,"Executing Add()")
		Return  MyBase.Add()
	End Function

Public Overridable Overloads Sub Remove(Item As ApplicationEventColumn)
    _logger.Debug(Me.BusinessContext,"Executing Remove(ByVal Item As ApplicationInfo.ApplicationEventColumn)")
    MyBase.Remove(Item)
End Sub

''' <summary>
''' A non-empty strFullName or strItemCaption overrides the defaults, and an omitted or empty one
''' falls back to _List.FullName or "Application Event Column".
''' </summary>
Protected Overrides Sub InitializeSchema(Optional strFullName As  String = "" , Optional strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")
    Dim schema As Milerel.API.Core.Schema = new Milerel.API.Core.Schema()
    If Not(String.IsNullOrEmpty(strFullName)) Then
        schema.Name = strFullName
    Else
        schema.Name = _List.FullName
    End If

    If Not(String.IsNullOrEmpty(strItemCaption)) Then
        schema.ItemCaption = strItemCaption
    Else
        schema.ItemCaption = "Application Event Column"
    End If
    
    ' Every property below maps to a column of this table through its ColumnName.
    schema.TableName = "APP_EVENT_COLUMN"
    schema.UsePrimarySearchGroup = True
    schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

    ' Required audit field for the user who added the row, limited to 20 characters.
    Dim objAddedBy As New StringValuePropertyInfo()   
    With objAddedBy
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added by"
      .IsValueType = True
      .IsRequired =  True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
   End With
   schema.Add(objAddedBy)
   
   ' Not marked required and given no MaxLength, unlike AddedBy.
   Dim objAddedOn As New DateValuePropertyInfo()   
    With objAddedOn
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(Date)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added on"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
   End With
   schema.Add(objAddedOn)
   
   Dim objColumnKey As New StringValuePropertyInfo()   
    With objColumnKey
      .Name = "ColumnKey"
      .ColumnName = "COLUMN_KEY"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Column Key"
      .IsValueType = True
      .IsRequired =  True
      ' ColumnKey is the third part of the composite key, after Subsystem (1) and EventCode (2),
      ' matching the order of the filters in Fill.
      .KeyPosition = 3
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "varchar"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 40
   End With
   schema.Add(objColumnKey)
   
   ' ColumnName and TableName share the TABLE_VIEW_NAME type and a 30-character limit.
   Dim objColumnName As New StringValuePropertyInfo()   
    With objColumnName
      .Name = "ColumnName"
      .ColumnName = "COLUMN_NAME"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Column Name"
      .IsValueType = True
      .IsRequired =  True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "TABLE_VIEW_NAME"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 30
   End With
   schema.Add(objColumnName)
   
   Dim objTableName As New StringValuePropertyInfo()   
    With objTableName
      .Name = "TableName"
      .ColumnName = "TABLE_NAME"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Table Name"
      .IsValueType = True
      .IsRequired =  True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "TABLE_VIEW_NAME"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 30
   End With
   schema.Add(objTableName)
   
   ' Optional, with a 50-character limit.
   Dim objTestData As New StringValuePropertyInfo()   
    With objTestData
      .Name = "TestData"
      .ColumnName = "TEST_DATA"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Test Data"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "COLUMN_TEST_DATA"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 50
   End With
   schema.Add(objTestData)
   
   ' EventCode is a code property validated through an application option lookup.
   Dim objEventCode As New CodePropertyInfo()   
    With objEventCode
      .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppOption
      .LookupName = "AppCodeLookup"
      .Name = "EventCode"
      .ColumnName = "EVENT_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Event"
      .IsValueType = True
      .IsRequired =  True
      .KeyPosition = 2
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
       ' The fixed Subsystem "APP" and Type "EVENT" parameters limit the lookup to event codes of
       ' the APP subsystem, whatever the row's own Subsystem value.
       .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
       .Parameters.Add(New CodeParameter("Type", "EVENT", False))
   End With
   schema.Add(objEventCode)
   
   Dim objSubsystem As New CodePropertyInfo()   
    With objSubsystem
      ' Subsystem is looked up through the subsystem option list and forms the first key part.
      .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.SubSystemOption
      .LookupName = "AppSubsystemLookup"
      .Name = "Subsystem"
      .ColumnName = "SUBSYSTEM"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Subsystem"
      .IsValueType = True
      .IsRequired =  True
      .KeyPosition = 1
      .Unicode = False
      .TypeRef = "SUBSYSTEM_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
   End With
   schema.Add(objSubsystem)
   
   ' The schema is registered only after all eight properties have been added to it.
   Me.Schemas.Add(schema)

   _logger.Debug("Exiting InitializeSchema")
End Sub

''' <summary>
''' Resolves the concrete item type. FlattenHierarchy lets GetMethod find a public static
''' PropertyDescriptors method that is inherited as well as one that is declared. When no such
''' method exists, the descriptors come from TypeDescriptor reflection over that type.
''' </summary>
Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
    Dim objType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationEventColumn))
    Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
    If objMethod Is Nothing Then
        Return TypeDescriptor.GetProperties(objType)
    Else
        Return CType(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
    End If
End Function

    End Class
 
 End Namespace
