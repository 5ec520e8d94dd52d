' A typed collection of FundRaisingMovesPlanTaskTemplate business objects, built on
' BusinessObjectCollection and mapped to the FND_MOVES_PLAN_TASK_TEMPLATE table. InitializeClass
' sets the collection's name and namespace, and resolves the concrete list and item types through
' [Global].App.GetAPITypeForInterface. InitializeSchema then describes every column, with a
' two-part key of plan template id and task name. Fill(id, name) rebuilds the shared Filter from
' those two key values and runs the base query. Find and FindAll first call Expand and then filter
' the expanded result in memory, while the other members cast base results to the typed item or
' collection.
Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace FundRaisingInfo

<Serializable()> _
<Description("FundRaisingMovesPlanTaskTemplates")> _
<Bindable(True), ListBindable(True)> _
Public Class FundRaisingMovesPlanTaskTemplates
	Inherits BusinessObjectCollection
	
	''' <summary>
	''' One shared logger serves every instance; entry, exit and execution messages go to it at
	''' Debug level only.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
#Region "Constructors"
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' Passes the user, organization and organization unit identifiers to the base constructor
	''' unchanged; this class adds no handling of its own.
	''' </summary>
	Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	''' <summary>
	''' Passes the collection name and owning business object through to the base unchanged.
	''' </summary>
	Public Sub New(Name As String, ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' Supports the SerializationInfo/StreamingContext deserialization pattern that goes with the
	''' Serializable attribute; restoring state is left entirely to the base.
	''' </summary>
	Public Sub New( info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
	
	''' <summary>
	''' Overrides the base initialization hook and fills in the identity fields that the rest of
	''' this class reads, notably _List, which InitializeSchema uses.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' A name that is already set is kept; only an empty name is replaced with the class name.
		If Me.Name.Length = 0 Then
			Me.Name = "FundRaisingMovesPlanTaskTemplates"
		End If	
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo
		_List = GetType(FundRaisingMovesPlanTaskTemplates)
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
        ' concrete API types the application maps them to.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(FundRaisingMovesPlanTaskTemplate)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
	    _logger.Debug("Exiting InitializeClass()")
	End Sub
#End Region	

	
	''' <summary>
	''' Returns Nothing instead of throwing for an out-of-range index: with Count = 3, indexes 0 to
	''' 2 return items, while 3 or -1 return Nothing.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(nIndex As Integer) As FundRaisingMovesPlanTaskTemplate
	Get
		If (nIndex >=0 And nIndex<Count) Then
			return CType(MyBase.Item(nIndex), FundRaisingMovesPlanTaskTemplate)
		Else
			Return Nothing
		End If
	End Get
	End Property
	
	''' <summary>
	''' Gets the element that matches the condition defined by the 
	''' Match parameter.
	''' </summary>
	''' <param name="Match">The Predicate delegate that defines
	'''  the condition of the element to search for.</param>
	''' <returns>The first element that matches the conditions 
	''' defined by Match parameter</returns>
	Public Function Find(Match As Predicate(Of FundRaisingMovesPlanTaskTemplate)) As FundRaisingMovesPlanTaskTemplate
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingMovesPlanTaskTemplate))")
		' A missing predicate is rejected before Expand runs, so no expansion work is done for an
		' invalid call.
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		' The search runs over the collection returned by Expand, with full properties, not
		' necessarily over the items this instance currently holds.
		Dim list As FundRaisingMovesPlanTaskTemplates = Expand()
		' FirstOrDefault yields Nothing when no item matches, including when the expanded
		' collection is empty.
		return list.Select(Function(obj) CType(obj, FundRaisingMovesPlanTaskTemplate)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function
	
	''' <summary>
	''' Retrieves all the elements that match the conditions defined.
	''' </summary>
	''' <param name="Match">The Predicate delegate that defines
	''' the conditions of the elements to search for.</param>
	''' <returns></returns>
	Public Function FindAll(Match As Predicate(Of FundRaisingMovesPlanTaskTemplate)) As list(Of FundRaisingMovesPlanTaskTemplate)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingMovesPlanTaskTemplate))")
		If (Match Is Nothing) Then
			Throw new ArgumentNullException("Match")
		End If
		Dim list As FundRaisingMovesPlanTaskTemplates = Expand()
		' ToList always builds a new List, which is empty rather than Nothing when nothing
		' matches.
		return list.Select(Function(obj) CType(obj, FundRaisingMovesPlanTaskTemplate)).Where(Function(obj) Match(obj)).ToList()
	End Function
	
	'''<summary>
	''' Called to expand the list to return all the properties 
	''' instead of the selected properties.
	''' </summary>
	''' <returns></returns>
	Public Overloads Function Expand() As FundRaisingMovesPlanTaskTemplates
		_logger.Debug(BusinessContext, "Executing Expand()")
		' The base result must actually be an instance of this collection type; otherwise CType
		' throws InvalidCastException.
		Return CType(MyBase.Expand(),FundRaisingMovesPlanTaskTemplates)
	End Function
	
	'''<summary>
	''' Called to expand the list using the newFilter to return 
	''' all the properties 
	''' instead of the selected properties.
	''' </summary>
	''' <returns></returns>
	Public Overloads Function Expand(newFilter As Filter) As FundRaisingMovesPlanTaskTemplates
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		' Forwards the filter to the base Expand and narrows the returned collection to this type.
		Return CType(MyBase.Expand(newFilter),FundRaisingMovesPlanTaskTemplates)
	End Function
	
	'''<summary>
	''' Called to expand the list using the newFilter to return 
	''' all the properties 
	''' instead of the selected properties. Appends to the existing
	''' filter if true is used for the append parameter.
	''' </summary>
	''' <returns></returns>
	Public Overloads Function Expand(newFilter As Filter, append As Boolean) As FundRaisingMovesPlanTaskTemplates
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' Same as the single-argument overload, but lets the caller choose between appending to
		' the existing filter and replacing it.
		Return CType(MyBase.Expand(newFilter,append),FundRaisingMovesPlanTaskTemplates)
	End Function


    '''<summary>
    ''' Called to query for all the matching items
    ''' </summary>

    Public Overridable Overloads Sub Fill( ByVal FundRaisingMovesPlanTemplateId As Decimal,ByVal TaskName As String )
        _logger.Debug(BusinessContext, "Executing Fill(ByVal FundRaisingMovesPlanTemplateId As Decimal,ByVal TaskName As String)")
        ' Clearing the filter first means criteria from an earlier Fill or Expand call do not pile
        ' up with the new key values.
        Filter.Reset()
        ' The Decimal id is turned into text with CStr, so 1001 is sent as "1001".
        Filter.Add("FundRaisingMovesPlanTemplateId", CStr(FundRaisingMovesPlanTemplateId))
        Filter.Add("TaskName", TaskName)
        ' Both filter names are the key properties declared in InitializeSchema (KeyPosition 1 and
        ' 2), so this overload queries by the full key through the parameterless Fill.
        Me.Fill()
    End Sub


    '''<summary>
    ''' Called when a new item is being added to the list
    ''' </summary>

    Public Overridable Overloads Function Add( ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTaskTemplate) As integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTaskTemplate)")
        MyBase.Add(Item)
        ' Reports Count - 1, the last position, as the new item's index; adding to an empty
        ' collection returns 0.
        Return Me.Count - 1
    End Function

    Public Overridable Overloads Function Add() As FundRaisingMovesPlanTaskTemplate
        _logger.Debug(BusinessContext, "Executing Add()")
        ' Lets the base create and attach a new item, then casts it to the typed template.
        Return CType(MyBase.Add(),FundRaisingMovesPlanTaskTemplate)
    End Function


    '''<summary>
    ''' Called when an item is being removed from the list
    ''' </summary>

    Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTaskTemplate)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTaskTemplate)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the single Schema for this collection. Either name argument that is empty or Nothing
    ''' falls back to a default, and the fallback name reads _List, so InitializeClass must have run
    ''' first.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
		Dim _schema As Schema = New Schema
		If (Not String.IsNullOrEmpty(strFullName)) Then
			_schema.Name = strFullName
		Else
			_schema.Name = _List.FullName
		End If
		If (Not String.IsNullOrEmpty(strItemCaption)) Then
			_schema.ItemCaption = strItemCaption
		Else
			_schema.ItemCaption = "Fund Raising Moves Plan Task Template"
		End If
		_schema.TableName = "FND_MOVES_PLAN_TASK_TEMPLATE"
		' Marks the schema for the primary search group and declares the backing object a table
		' rather than another database object type.
		_schema.UsePrimarySearchGroup = True
		_schema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table
		
		' Audit columns start here: AddedBy and AddedOn are required, while ChangedBy and
		' ChangedOn below are not, and both user-id columns allow up to 20 characters.
		Dim _addedBy As StringValuePropertyInfo = New StringValuePropertyInfo
		With _addedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		_schema.Add(_addedBy)
		
		Dim _addedOn As DateValuePropertyInfo = New DateValuePropertyInfo
		With _addedOn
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
		_schema.Add(_addedOn)
		
		Dim _changedBy As StringValuePropertyInfo = New StringValuePropertyInfo
		With _changedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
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
		_schema.Add(_changedBy)
		
		Dim _changedOn As DateValuePropertyInfo = New DateValuePropertyInfo
		With _changedOn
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
		_schema.Add(_changedOn)
		
		' ConcurrencyId is required and bounded to plus or minus 999999999999, twelve nines on
		' each side.
		Dim _concurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
		With _concurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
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
		_schema.Add(_concurrencyId)
		
		' DurationInDays is optional, with a range from 0 to 99999.
		Dim _durationInDays As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
		With _durationInDays
			.Name = "DurationInDays"
			.ColumnName = "DURATION_IN_DAYS"
			.Type = GetType(System.Int32)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Duration In Days"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COUNT_SMALL"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = CType(0,Int32)
			.MaxValue = CType(99999,Int32)
		End With
		_schema.Add(_durationInDays)
		
		' First key part: it is required, cannot be changed on update once saved, is offered in
		' advanced search, and ranges from 0 to 999999999999.
		Dim _fundRaisingMovesPlanTemplateId As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
		With _fundRaisingMovesPlanTemplateId
			.Name = "FundRaisingMovesPlanTemplateId"
			.ColumnName = "FND_MOVES_PLAN_TEMPLATE_ID"
			.Type = GetType(System.Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Plan Template ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 1
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = CType(0,System.Decimal)
			.MaxValue = CType(999999999999,System.Decimal)
		End With
		_schema.Add(_fundRaisingMovesPlanTemplateId)
		
		' The two next-task columns, for successful and unsuccessful outcomes, are optional plain
		' strings with no length bounds set here.
		Dim _ifNotSuccessfulNextTaskName As StringValuePropertyInfo = New StringValuePropertyInfo
		With _ifNotSuccessfulNextTaskName
			.Name = "IfNotSuccessfulNextTaskName"
			.ColumnName = "IF_NOT_SUCCESSFUL_NEXT_TASK_NAME"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "If unsuccessful move to task"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		_schema.Add(_ifNotSuccessfulNextTaskName)
		
		Dim _ifSuccessfulNextTaskName As StringValuePropertyInfo = New StringValuePropertyInfo
		With _ifSuccessfulNextTaskName
			.Name = "IfSuccessfulNextTaskName"
			.ColumnName = "IF_SUCCESSFUL_NEXT_TASK_NAME"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "If successful move to task"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		_schema.Add(_ifSuccessfulNextTaskName)
		
		' TaskDescription is optional and limited to 255 characters.
		Dim _taskDescription As StringValuePropertyInfo = New StringValuePropertyInfo
		With _taskDescription
			.Name = "TaskDescription"
			.ColumnName = "TASK_DESCR"
			.Type = GetType(System.String)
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
		_schema.Add(_taskDescription)
		
		' Second key part: it is required, read-only on update and offered in advanced search, and
		' together with the plan template id it forms the key that Fill(id, name) filters on.
		Dim _taskName As StringValuePropertyInfo = New StringValuePropertyInfo
		With _taskName
			.Name = "TaskName"
			.ColumnName = "TASK_NAME"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Task Name"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 2
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		_schema.Add(_taskName)
		
		' TaskSortOrder is required and must fall between -999 and 999.
		Dim _taskSortOrder As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
		With _taskSortOrder
			.Name = "TaskSortOrder"
			.ColumnName = "TASK_SORT_ORDER"
			.Type = GetType(System.Int32)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Task Sort Order"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SORT_ORDER"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = CType(-999,Int32)
			.MaxValue = CType(999,Int32)
		End With
		_schema.Add(_taskSortOrder)
		
		' The task type is a code value checked through the application code lookup, narrowed by
		' the SubSystem "FND" and Type "TASK_TYPE" parameters.
		Dim _taskTypeCode As CodePropertyInfo = New CodePropertyInfo 
		With _taskTypeCode
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "TaskTypeCode"
			.ColumnName = "TASK_TYPE_CODE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Task Type"
			.IsValueType = True
			.IsRequired = True
			.IsAvailableforAdvancedSearch = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("SubSystem", "FND", False))
			.Parameters.Add(New CodeParameter("Type", "TASK_TYPE", False))
		End With
		_schema.Add(_taskTypeCode)

        ' The schema has no effect until it is added to Schemas; every property must be added to
        ' it before this point.
        Me.Schemas.Add(_schema)
		
        _logger.Debug("Exiting InitializeSchema")
	End Sub


'Auto-Generate Collection Property Descriptions
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        ' Resolves the concrete item type so that the descriptors reflect the mapped
        ' implementation rather than the declared type.
        Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingInfo.FundRaisingMovesPlanTaskTemplate))
        ' FlattenHierarchy makes a public static PropertyDescriptors method declared on a base
        ' class of the item type count as well.
        Dim PropertyDescriptorsMethod As System.Reflection.MethodInfo = _
          _type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

        ' When the item type has no such method, standard TypeDescriptor reflection over the
        ' concrete type supplies the descriptors instead.
        If PropertyDescriptorsMethod Is Nothing Then
            Return TypeDescriptor.GetProperties(_type)
        Else
            ' must called through reflection since vb and c# may not have set up an explicit reference to each other's project
            Return DirectCast(PropertyDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If

    End Function


End Class

End Namespace
