' Provides a typed collection of persona menu rows on top of BusinessObjectCollection, and
' describes how each row maps to the PSM_PERSONA_MENU_BASE table. InitializeClass records the list
' and item interface types and resolves each one to its concrete API type through
' Global.App.GetAPITypeForInterface. InitializeSchema falls back to _List for the schema name, so
' it relies on InitializeClass having run first. Find and FindAll search the result of Expand
' rather than the current contents. Fill resets the filter, adds the two key values and then calls
' the base Fill. The Item, Add, Remove and Expand members pass straight to the base class and cast
' the result back to this collection's types.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace PersonaSecurityInfo
	''' <summary>
	''' Serializable goes together with the SerializationInfo constructor below, which the runtime
	''' needs to rebuild an instance.
	''' </summary>
	<Serializable()> _
	<Description("PersonaSecurityPersonaMenuBases")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class PersonaSecurityPersonaMenuBases
		Inherits BusinessObjectCollection
		''' <summary>
		''' One shared logger serves every instance, and every member uses it for debug tracing.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub
	
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates a collection that carries a name and hangs under a parent business object;
		''' InitializeClass keeps this name because it only sets a default when Name is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor; the base class restores its state from the serialized data.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub


		''' <summary>
		''' Sets up the type information the base collection uses: _List and _Item hold the
		''' interface types, and _ListType and _ItemType hold the concrete API types resolved from
		''' them.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If Me.Name.Length = 0 Then Me.Name = "PersonaSecurityPersonaMenuBases"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
			' InitializeSchema reads _List.FullName as the schema name when no name is supplied,
			' so this must be set before the schema is built.
			_List = GetType(PersonaSecurityPersonaMenuBases)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(PersonaSecurityPersonaMenuBase)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		'Synopsis:		Gets the PersonaSecurityPersonaMenuBase at the specified index.
		'Note:			Just a more convenient, typed, wrapper over the default Item property.
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityPersonaMenuBase
			Get
				' An index outside 0 to Count - 1 returns Nothing instead of throwing; with three
				' items, both -1 and 3 give Nothing.
				If (nIndex >= 0 And nIndex < MyBase.Count) Then
					Return CType(MyBase.Item(nIndex), PersonaSecurityPersonaMenuBase)
				End If
				Return Nothing
			End Get
		End Property

		'Synopsis:		Returns the first occurence of the PersonaSecurityPersonaMenuBase that meets the conditions 
		'				specified in the Match functor, or Nothing if not found.
		'Usage:			Dim obj As PersonaSecurityPersonaMenuBase = objPersonaSecurityPersonaMenuBases.Find(Function(obj As PersonaSecurityPersonaMenuBase) obj.xyz = "abc")
		Public Overloads Function Find(Match As Predicate(Of PersonaSecurityPersonaMenuBase)) As PersonaSecurityPersonaMenuBase
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityPersonaMenuBase))")
			' A null predicate is rejected before Expand, so no expansion work is done for an
			' invalid call.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			'--Expand all so all items are considered
			Dim objPersonaSecurityPersonaMenuBases As PersonaSecurityPersonaMenuBases = Me.Expand()
			' Each base item is cast to the typed item and tested lazily; FirstOrDefault stops at
			' the first match and returns Nothing when there is none.
			Return objPersonaSecurityPersonaMenuBases.Select(Function(obj As BusinessObject) CType(obj, PersonaSecurityPersonaMenuBase)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		'Synopsis:		Collects, in a new List(Of), all the objects in this list that meet the conditions
		'				specified in the Match functor.
		'Usage:			Dim list As List(Of PersonaSecurityPersonaMenuBase) = objPersonaSecurityPersonaMenuBases.FindAll(Function(obj As PersonaSecurityPersonaMenuBase) obj.xyz = "abc")
		Public Overloads Function FindAll(Match As Predicate(Of PersonaSecurityPersonaMenuBase)) As List(Of PersonaSecurityPersonaMenuBase)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityPersonaMenuBase))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			'--Expand all so all items are considered
			Dim objPersonaSecurityPersonaMenuBases As PersonaSecurityPersonaMenuBases = Me.Expand()
			' ToList builds a new list, so when nothing matches the caller gets an empty list,
			' never Nothing.
			Return objPersonaSecurityPersonaMenuBases.Select(Function(obj As BusinessObject) CType(obj, PersonaSecurityPersonaMenuBase)).Where(Function(obj) Match(obj)).ToList
		End Function

		'Synopsis:		Returns an expanded version of this list. The expanded list is 
		'				a new list populated with all items that meet the selection criteria of this list.
		Public Overloads Function Expand() As PersonaSecurityPersonaMenuBases
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' The cast back to this collection type throws InvalidCastException if the base result
			' is not an instance of it.
			Return CType(MyBase.Expand, PersonaSecurityPersonaMenuBases)
		End Function

		'Synopsis:		Returns an expanded version of this list. The expanded list is 
		'				a new list populated with all items that meet the filter.
		Public Overloads Function Expand(ByVal newFilter As Filter) As PersonaSecurityPersonaMenuBases
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), PersonaSecurityPersonaMenuBases)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityPersonaMenuBases
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), PersonaSecurityPersonaMenuBases)
		End Function

		' Synopsis:		Populates or repopulates this list with the PersonaSecurityPersonaMenuBases matching the given keys.
		Public Overridable Overloads Sub Fill(ByVal PersonaCode As String, ByVal MenuId As Long)
			' Resetting first keeps earlier criteria from piling up across calls; Fill("ADMIN",
			' 42) leaves exactly PersonaCode = "ADMIN" and MenuId = "42" before the base Fill
			' runs.
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal PersonaCode As String,ByVal MenuId As Long)")
			REM --we always need to reset the Filter so that it is inital state when being called again.
			Me.Filter.Reset()
			Me.Filter.Add("PersonaCode", PersonaCode)
			' The filter takes string values, so the numeric MenuId is converted with CStr.
			Me.Filter.Add("MenuId", CStr(MenuId))
			Fill()
		End Sub

		' Synopsis:		Adds an existing PersonaSecurityPersonaMenuBase to this list. Returns index in list.
		Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityPersonaMenuBase) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMenuBase)")
			MyBase.Add(Item)
			' Returns Count - 1 after the add, the last position; if the list held four items
			' before, the result is 4.
			Return MyBase.Count - 1
		End Function

		' Synopsis:		Creates a new PersonaSecurityPersonaMenuBase, adds it to this list, and returns it.
		Public Overridable Overloads Function Add() As PersonaSecurityPersonaMenuBase
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base class creates and adds the new item; the cast only gives the caller the
			' typed object.
			Return CType(MyBase.Add(), PersonaSecurityPersonaMenuBase)
		End Function

		' Synopsis:		Removes the PersonaSecurityPersonaMenuBase from this list.
		Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityPersonaMenuBase)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMenuBase)")
			MyBase.Remove(Item)
		End Sub

		'Sytnopsis:		Method to add a schema to the static SchemaCatalog
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' Builds a new schema on each call, adds one property descriptor per column, and
			' registers the schema in Me.Schemas at the end.
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As New Milerel.API.Core.Schema
			' A caller-supplied name or caption takes precedence; an empty string or Nothing falls
			' back to the defaults.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Persona Security Persona Menu Base"
			End If
			objSchema.TableName = "PSM_PERSONA_MENU_BASE"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


			' MenuId is auto-numbered but not generated upfront, and it is the second part of the
			' key.
			Dim objMenuId As New LongValuePropertyInfo
			With objMenuId
				.Name = "MenuId"
				.ColumnName = "MENU_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Menu Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				' The bounds of eighteen nines fit well inside Int64.
				.MinValue = -999999999999999999L
				.MaxValue = 999999999999999999L
			End With
			objSchema.PropertyInfoList.Add(objMenuId)

			Dim objPersonaCode As New StringValuePropertyInfo
			With objPersonaCode
				.Name = "PersonaCode"
				.ColumnName = "PERSONA_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Persona Code"
				.IsValueType = True
				' PersonaCode is key position 1, so the key is the pair (PersonaCode, MenuId), the
				' same pair that Fill filters on.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				' Values are forced to upper case and may be 0 to 24 characters long.
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objPersonaCode)

			' ParentMenuId has no KeyPosition, so it is a plain value that is not part of the key.
			Dim objParentMenuId As New LongValuePropertyInfo
			With objParentMenuId
				.Name = "ParentMenuId"
				.ColumnName = "PARENT_MENU_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Parent Menu Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999999999L
				.MaxValue = 999999999999999999L
			End With
			objSchema.PropertyInfoList.Add(objParentMenuId)

			Dim objActiveFlag As New BooleanValuePropertyInfo
			With objActiveFlag
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Active Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				' New rows start out active unless the caller changes the flag.
				.DefaultValue = True
			End With
			objSchema.PropertyInfoList.Add(objActiveFlag)

			Dim objDisplayOrder As New IntegerValuePropertyInfo
			With objDisplayOrder
				.Name = "DisplayOrder"
				.ColumnName = "DISPLAY_ORDER"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Display Order"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				' DisplayOrder is limited to the range 0 to 999.
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.PropertyInfoList.Add(objDisplayOrder)

			Dim objMenuCaption As New StringValuePropertyInfo
			With objMenuCaption
				.Name = "MenuCaption"
				.ColumnName = "MENU_CAPTION"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Menu Caption"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objMenuCaption)

			Dim objImageName As New StringValuePropertyInfo
			With objImageName
				.Name = "ImageName"
				.ColumnName = "IMAGE_NAME"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Image Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FILE_PATH"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 200
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objImageName)

			Dim objCommand As New StringValuePropertyInfo
			With objCommand
				.Name = "Command"
				.ColumnName = "COMMAND"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Command"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SQLSTATEMENT"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Command allows up to 2000 characters, and the upper-case rule applies to it as
				' well.
				.MaxLength = 2000
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objCommand)

			Dim objTooltipText As New StringValuePropertyInfo
			With objTooltipText
				.Name = "TooltipText"
				.ColumnName = "TOOLTIP_TEXT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Tooltip Text"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LONG_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objTooltipText)

			Dim objAccesspointCode As New StringValuePropertyInfo
			With objAccesspointCode
				.Name = "AccesspointCode"
				.ColumnName = "ACCESSPOINT_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Accesspoint Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objAccesspointCode)

			Dim objAddedBy As New StringValuePropertyInfo
			With objAddedBy
				.Name = "AddedBy"
				' The property names differ from the column names here: AddedBy maps to ADDOPER,
				' and ChangedBy maps to MODOPER below.
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objAddedBy)

			Dim objAddedOn As New DateValuePropertyInfo
			With objAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' The default is read once, when this schema is built, so it holds the server time
				' at that moment rather than a fresh time for each new row.
				.DefaultValue = [Global].App.ServerDateTime
			End With
			objSchema.PropertyInfoList.Add(objAddedOn)

			Dim objChangedBy As New StringValuePropertyInfo
			With objChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			objSchema.PropertyInfoList.Add(objChangedBy)

			' ChangedOn has no default, unlike AddedOn.
			Dim objChangedOn As New DateValuePropertyInfo
			With objChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.PropertyInfoList.Add(objChangedOn)

			Dim objConcurrencyId As New LongValuePropertyInfo
			With objConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				' ConcurrencyId starts at 0 and is limited to the range 0 to 999999999999.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.PropertyInfoList.Add(objConcurrencyId)
			' The schema takes effect only once it is added here; everything above only describes
			' it.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		''' <summary>
		''' Returns the property descriptors of the concrete item type so that binding uses the
		''' item's properties rather than the collection's.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPersonaMenuBase))
			' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
			' type of the item be found.
			Dim PropInfo As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
			If (PropInfo Is Nothing) Then
				' When the item type has no such method, the descriptors come from the standard
				' TypeDescriptor reflection over that type.
				Return TypeDescriptor.GetProperties(objType)
			End If
			' The method is static, so it is invoked with no target and no arguments.
			Return CType(PropInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End Function
		
	End Class
	
End Namespace
