' Defines a typed collection of prospect moves plan task records on top of the base
' business-object collection, mapped to the FND_PROSPECT_MOVES_PLAN_TASK table. InitializeClass
' records the list and item types, and InitializeSchema describes every column with its key
' position, limits and code lookups. The indexer, Find, FindAll, Expand, Add and Remove wrap base
' members so callers get FundRaisingProspectMovesPlanTask values instead of plain business
' objects. Fill loads rows by the two-part key of plan id and task name, which it writes into the
' collection's Filter. Find and FindAll search the result of Expand rather than only the items
' already held.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.API.Core.LookupEnums

Namespace FundRaisingInfo
'''<summary>Fund Raising Info</summary>
<Serializable()> _
<Description("FundRaisingProspectMovesPlanTasks")> _
<Bindable(True)> _
<ListBindable(True)> _
  Public Class FundRaisingProspectMovesPlanTasks
      Inherits Milerel.API.Core.BusinessObjectCollection
      ''' <summary>
      ''' One logger serves every instance of this collection, because the field is Shared ReadOnly
      ''' and is created once for the class. Every member below writes its entry or execution
      ''' message to it at debug level.
      ''' </summary>
      Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

      '===============================================================================
      'CONSTRUCTORS:
      '===============================================================================

      '''<summary>Constructs a new instance of this type</summary>
      Public Sub New()
              ' Parameterless construction leaves all setup to the base collection.
              MyBase.New()
      End Sub
      '''<summary>Constructs a new instance of this type</summary>
      Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
          ' The user, organization and organization unit ids go straight to the base constructor;
          ' this class keeps no copy of them.
          MyBase.New(UserId, OrgId, OrgUnitId)
      End Sub
      '''<summary>Constructs a new instance of this type</summary>
      Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
              ' Used when another business object owns the collection; the name and parent object
              ' are handed to the base unchanged.
              MyBase.New(Name, ParentObject)
      End Sub
      '''<summary>Serialization constructor</summary>
      Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
          ' The class is marked Serializable, so this constructor is the one used on
          ' deserialization; it only forwards info and context to the base, which restores the
          ' state.
          MyBase.New(info, context)
      End Sub

      '===============================================================================
      'CLASS INITIALIZER:
      '===============================================================================

    '''<summary>Initializes this object's class information</summary>
      Protected Overrides Sub InitializeClass()
          ' Entry and exit are logged around the class setup, so a missing exit message in the log
          ' points to a failure inside the steps below.
          _logger.Debug("Entering InitializeClass()")

          ' Only an empty name is replaced with the class name, so a name that is already set is
          ' kept.
          If Me.Name.Length = 0 Then Me.Name = "FundRaisingProspectMovesPlanTasks"
          MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo
          ' _List and _Item hold the declared collection and item types, while _ListType and
          ' _ItemType hold whatever App.GetAPITypeForInterface returns for each.
          ' PropertyDescriptors below uses the same mapping for the item type, so both stay
          ' consistent.
          _List = GetType(FundRaisingProspectMovesPlanTasks)
          _ListType = App.GetAPITypeForInterface(_List)
          _Item = GetType(FundRaisingProspectMovesPlanTask)
          _ItemType = App.GetAPITypeForInterface(_Item)

          _logger.Debug("Exiting InitializeClass()")
      End Sub

      '===============================================================================
      'COLLECTION PROPERTIES:
      '===============================================================================

    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingProspectMovesPlanTask
          Get
              ' An index that is negative or not below Count returns Nothing instead of throwing.
              ' With 3 items, indexes 0 to 2 are cast and returned, while 3 or -1 give Nothing.
              ' The And evaluates both comparisons, which has no side effect here.
              If nIndex >= 0 And nIndex < Me.Count Then
                  ' CType raises InvalidCastException if the base holds an item that is not a
                  ' FundRaisingProspectMovesPlanTask.
                  Return CType(MyBase.Item(nIndex), FundRaisingProspectMovesPlanTask)
              Else : Return Nothing
              End If
          End Get
      End Property
      '''<summary>Returns the first item in the collection that matches the supplied predicate</summary>
      Public Shadows Function Find(ByVal Match As Predicate(Of FundRaisingProspectMovesPlanTask)) As FundRaisingProspectMovesPlanTask
          _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingProspectMovesPlanTask))")
          ' The null check runs before Expand, so a missing predicate throws ArgumentNullException
          ' without any expansion taking place.
          If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
                  ' Expand runs again on every call, and the search covers the expanded collection
                  ' it returns rather than Me.
                  Dim full As FundRaisingProspectMovesPlanTasks = Me.Expand()
                  ' Each item is cast before the predicate sees it. FirstOrDefault stops at the
                  ' first match in collection order and returns Nothing when no item matches.
                  Return full.Select(Of FundRaisingProspectMovesPlanTask)(Function(obj) DirectCast(obj, FundRaisingProspectMovesPlanTask)).Where(Function(obj) Match(obj)).FirstOrDefault()
      End Function
      '''<summary>Returns all items in the collection that match the supplied predicate</summary>
      Public Shadows Function FindAll(ByVal Match As Predicate(Of FundRaisingProspectMovesPlanTask)) As List(Of FundRaisingProspectMovesPlanTask)
          _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingProspectMovesPlanTask))")
          If Match Is Nothing Then Throw New System.ArgumentNullException("Match")

                  ' As in Find, the predicate is checked first and the search then runs over a
                  ' freshly expanded collection.
                  Dim full As FundRaisingProspectMovesPlanTasks = Me.Expand()
                  ' Returns a new List holding every match in collection order. It is empty rather
                  ' than Nothing when nothing matches, and adding to or removing from it does not
                  ' change this collection.
                  Return full.Select(Of FundRaisingProspectMovesPlanTask)(Function(obj) DirectCast(obj, FundRaisingProspectMovesPlanTask)).Where(Function(obj) Match(obj)).ToList()
      End Function

      '===============================================================================
      'COLLECTION METHODS
      '===============================================================================

      '''<summary>Expands all children of matched objects inside this collection</summary>
      Public Shadows Function Expand() As FundRaisingProspectMovesPlanTasks
          _logger.Debug(Me.BusinessContext, "Executing Expand()")
          ' Each Expand overload only logs, calls the base overload with the same arguments, and
          ' casts the result back to this collection type. DirectCast raises InvalidCastException
          ' if the base returns any other type.
          Return DirectCast(MyBase.Expand(), FundRaisingProspectMovesPlanTasks)
      End Function
      '''<summary>Expands all children of matched objects inside this collection</summary>
      Public Shadows Function Expand(ByVal newFilter As API.Core.Filter) As FundRaisingProspectMovesPlanTasks
          _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
          ' The filter is passed through unchanged; this class adds no criteria of its own.
          Return DirectCast(MyBase.Expand(newFilter), FundRaisingProspectMovesPlanTasks)
      End Function
      '''<summary>Expands all children of matched objects inside this collection</summary>
      Public Shadows Function Expand(ByVal newFilter As API.Core.Filter, ByVal append As Boolean) As FundRaisingProspectMovesPlanTasks
          _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
          ' Whether append keeps the current items is decided by the base Expand; this overload
          ' only forwards the flag.
          Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingProspectMovesPlanTasks)
      End Function

      '-------------------------------------------------------------------------------
      'Fill methods
      '-------------------------------------------------------------------------------
    Public Overridable Overloads Sub Fill(ByVal FundRaisingProspectMovesPlanId As Long, ByVal TaskName As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FundRaisingProspectMovesPlanId As Long,ByVal TaskName As String)")
        ' The filter is reset before the two key values are added, so criteria left from an
        ' earlier call are not combined with the new ones.
        Me.Filter.Reset()
              ' CStr turns the Long plan id into text for the filter, so 42 becomes "42".
              Me.Filter.Add("FundRaisingProspectMovesPlanId", CStr(FundRaisingProspectMovesPlanId))
              ' TaskName is added as given. With the plan id, it covers both key positions
              ' declared in InitializeSchema.
              Me.Filter.Add("TaskName", TaskName)
              ' The parameterless Fill is called only after both criteria are in place.
              Fill()
      End Sub

      '-------------------------------------------------------------------------------
      'Add/Remove methods
      '-------------------------------------------------------------------------------
      '''<summary>Adds a new instance to this collection</summary>
    Public Overridable Shadows Function Add(ByVal Item As FundRaisingProspectMovesPlanTask) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlanTask)")
        ' MyBase makes the call bind to the base overload taking a BusinessObject. Shadows hides
        ' that overload from Me.Add, which would call this typed one again.
        MyBase.Add(DirectCast(Item, BusinessObject))
              ' The returned index is Count minus one after the add. A collection that held 4
              ' items returns 4 for the new item, which assumes the base Add places the item last.
              Return Me.Count - 1
      End Function
      '''<summary>Initializes, adds, and returns a new instance in one step</summary>
      Public Overridable Shadows Function Add() As FundRaisingProspectMovesPlanTask
          _logger.Debug(Me.BusinessContext, "Executing Add()")
          ' The base creates and adds the new instance. The cast to the item type raises
          ' InvalidCastException if the base returns some other object.
          Return DirectCast(MyBase.Add(), FundRaisingProspectMovesPlanTask)
      End Function
      '''<summary>Removes the specified instance from the collection</summary>
      Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingProspectMovesPlanTask)
          _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlanTask)")
          ' As in Add, casting to BusinessObject makes the call bind to the base overload rather
          ' than this shadowed one.
          MyBase.Remove(DirectCast(Item, BusinessObject))
      End Sub

    '===============================================================================
    'SCHEMA INITIALIZATION
    '===============================================================================
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        ' A new Schema is built on each call. Name and caption arguments replace the defaults only
        ' when they are not empty, so both "" and Nothing fall back to the list type's full name
        ' and the fixed caption.
        Dim objSchema As Schema = New Schema()
        If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else objSchema.Name = Me._List.FullName
        If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Fund Raising Prospect Moves Plan Task"
        ' Each property below maps to a column of this table through ColumnName. Each one is added
        ' to objSchema in turn, and the schema is registered only once all of them are in place.
        objSchema.TableName = "FND_PROSPECT_MOVES_PLAN_TASK"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        Dim objPropertyInfo As StringValuePropertyInfo

        ' AddedBy and AddedOn are marked required, while ChangedBy and ChangedOn further down are
        ' not. A new row therefore needs the creator fields, and the modifier fields may stay
        ' empty.
        objPropertyInfo = New StringValuePropertyInfo()
        With objPropertyInfo
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The USER_ID text fields accept from 0 to 20 characters, so a user id longer than 20
            ' falls outside the declared range.
            .MaxLength = 20
        End With
        objSchema.Add(objPropertyInfo)

        Dim objDatePropInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
        With objDatePropInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDatePropInfo)

        objPropertyInfo = New StringValuePropertyInfo()
        With objPropertyInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(objPropertyInfo)

        objDatePropInfo = New DateValuePropertyInfo()
        With objDatePropInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDatePropInfo)

        ' ConcurrencyId is required and bounded to plus or minus 999999999999, which is twelve
        ' nines.
        Dim objLongPropInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
        With objLongPropInfo
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(objLongPropInfo)

        ' Both YES_NO flags, ConsiderPlanCompletedFlag and EmailSentFlag, default to False, so a
        ' new task starts with neither set.
        Dim objBooleanPropInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
        With objBooleanPropInfo
            .Name = "ConsiderPlanCompletedFlag"
            .ColumnName = "CONSIDER_PLAN_COMPLETED_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Consider Plan Completed"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        objSchema.Add(objBooleanPropInfo)

        ' DurationInDays is an Integer limited to -99999 through 99999; the bounds are written as
        ' Integer literals to fit that type.
        Dim objIntegerPropInfo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With objIntegerPropInfo
            .Name = "DurationInDays"
            .ColumnName = "DURATION_IN_DAYS"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Duration In Days"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COUNT_SMALL"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -99999
            .MaxValue = 99999
        End With
        objSchema.Add(objIntegerPropInfo)

        objBooleanPropInfo = New BooleanValuePropertyInfo()
        With objBooleanPropInfo
            .Name = "EmailSentFlag"
            .ColumnName = "EMAIL_SENT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Email Sent Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        objSchema.Add(objBooleanPropInfo)

        ' Key position 1 of the two-part key, and the first value Fill filters on. It is required
        ' and flagged read-only on update. Its MinValue of 0 rules out negative ids, unlike
        ' ProductId, which allows them.
        objLongPropInfo = New LongValuePropertyInfo()
        With objLongPropInfo
            .Name = "FundRaisingProspectMovesPlanId"
            .ColumnName = "FND_PROSPECT_MOVES_PLAN_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fund Raising Prospect Moves Plan Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(objLongPropInfo)

        ' The two next-task name columns use the same 24-character varchar limit as TaskName, so
        ' any task name fits in either one.
        Dim objStringPropInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
        With objStringPropInfo
            .Name = "IfNotSuccessfulNextTaskName"
            .ColumnName = "IF_NOT_SUCCESSFUL_NEXT_TASK_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "If Not Successful Next Task Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        objSchema.Add(objStringPropInfo)

        objStringPropInfo = New StringValuePropertyInfo()
        With objStringPropInfo
            .Name = "IfSuccessfulNextTaskName"
            .ColumnName = "IF_SUCCESSFUL_NEXT_TASK_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "If Successful Next Task Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        objSchema.Add(objStringPropInfo)

        ' ProductId is optional and shares the NUMERIC_ID type reference with the plan id, but its
        ' range runs down to -999999999999.
        objLongPropInfo = New LongValuePropertyInfo()
        With objLongPropInfo
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(objLongPropInfo)

        ' ProjectedCompletionDate is optional, while TaskStatusDate below is required.
        objDatePropInfo = New DateValuePropertyInfo()
        With objDatePropInfo
            .Name = "ProjectedCompletionDate"
            .ColumnName = "PROJECTED_COMPLETION_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Projected Completion Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDatePropInfo)

        ' TaskDescription allows up to 255 characters under the LONG_DESCRIPTION type reference,
        ' far more than the 24 allowed for the name columns.
        objStringPropInfo = New StringValuePropertyInfo()
        With objStringPropInfo
            .Name = "TaskDescription"
            .ColumnName = "TASK_DESCR"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Task Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
        End With
        objSchema.Add(objStringPropInfo)

        ' Key position 2, the second value Fill filters on. Together with the plan id, it
        ' identifies one task row. Like the plan id, it is required and flagged read-only on
        ' update.
        objStringPropInfo = New StringValuePropertyInfo()
        With objStringPropInfo
            .Name = "TaskName"
            .ColumnName = "TASK_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Task Name"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        objSchema.Add(objStringPropInfo)

        ' TaskSortOrder is limited to -999 through 999.
        objIntegerPropInfo = New IntegerValuePropertyInfo()
        With objIntegerPropInfo
            .Name = "TaskSortOrder"
            .ColumnName = "TASK_SORT_ORDER"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Task Sort Order"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SORT_ORDER"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        objSchema.Add(objIntegerPropInfo)

        ' TaskStatusDate is required, so every task carries a status date alongside its required
        ' TaskStatusCode.
        objDatePropInfo = New DateValuePropertyInfo()
        With objDatePropInfo
            .Name = "TaskStatusDate"
            .ColumnName = "TASK_STATUS_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Task Status Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objDatePropInfo)

        'AppCode-based properties...
        Dim objCodePropertyInfo As CodePropertyInfo
        ' Code properties take their values from the AppCodeLookup function. Each one is scoped by
        ' two CodeParameters: Subsystem "FND" and a Type naming the code list, here LETTER_ID.
        ' LetterId is the only one of the three code properties not marked required.
        objCodePropertyInfo = New CodePropertyInfo()
        With objCodePropertyInfo
            .LookupType = LookupConfigType.LookupFunc
            .LookupName = "AppCodeLookup"
            .Name = "LetterId"
            .ColumnName = "LETTER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Letter Id"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "LETTER_ID", False))
        End With
        objSchema.Add(objCodePropertyInfo)

        'AppCode-based properties...
        objCodePropertyInfo = New CodePropertyInfo()
        ' TaskStatusCode is required and draws from the TASK_STATUS code list in the same
        ' subsystem.
        With objCodePropertyInfo
            .LookupType = LookupConfigType.LookupFunc
            .LookupName = "AppCodeLookup"
            .Name = "TaskStatusCode"
            .ColumnName = "TASK_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Task Status"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "TASK_STATUS", False))
        End With
        objSchema.Add(objCodePropertyInfo)

        'AppCode-based properties...
        objCodePropertyInfo = New CodePropertyInfo()
        ' TaskTypeCode is required and draws from the TASK_TYPE code list.
        With objCodePropertyInfo
            .LookupType = LookupConfigType.LookupFunc
            .LookupName = "AppCodeLookup"
            .Name = "TaskTypeCode"
            .ColumnName = "TASK_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Task Type"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "TASK_TYPE", False))
        End With
        objSchema.Add(objCodePropertyInfo)
        'If you are overriding this function, make sure you call the line below AFTER you set up your Schema
        Me.Schemas.Add(objSchema)
        ' The exit is logged only after Schemas.Add has run, so a logged exit shows the schema was
        ' registered.
        _logger.Debug("Exiting InitializeSchema")
        End Sub

      '''<summary>Provides easy access to the Descriptors list for this type in the data dictionary</summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
          ' The item type is resolved through the same App mapping that InitializeClass uses. The
          ' search covers public static methods named PropertyDescriptors, including inherited
          ' ones through FlattenHierarchy. GetMethod raises AmbiguousMatchException if more than
          ' one such overload exists.
          Dim myType As System.Type = App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlanTask))
          Dim myMethod As System.Reflection.MethodInfo = myType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
          ' When the resolved type has no such method, the standard TypeDescriptor properties of
          ' that type are returned instead.
          If myMethod Is Nothing Then
              Return TypeDescriptor.GetProperties(myType)
          Else
              ' Invoke gets Nothing as target because the method is static, and Nothing as
              ' arguments, so the method must take no parameters. The result is cast to
              ' PropertyDescriptorCollection, and a different return type raises
              ' InvalidCastException.
              Return DirectCast(myMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
          End If
      End Function


  End Class
End Namespace
