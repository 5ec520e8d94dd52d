' Holds a typed collection of ApplicationSubcode business objects over the APP_SUBCODE table, and
' adds typed indexing, search, add and remove on top of the BusinessObjectCollection base.
' InitializeClass records the list and item types and resolves their implementation types through
' App.GetAPITypeForInterface. InitializeSchema builds the column map that the base reads for each
' property. Callers load rows through Fill, which resets the collection's Filter, adds the four
' key values and then runs the base Fill, so filter criteria set earlier are discarded. Find and
' FindAll search the collection that Expand returns, casting each element to ApplicationSubcode
' before the caller's predicate sees it.
#Region "Imports statements"

Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Data.SqlClient

Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS

#End Region

Namespace ApplicationInfo
	''' <summary>
	''' Serializable lets instances go through .NET serialization, which uses the SerializationInfo
	''' constructor below; Bindable and ListBindable mark the collection as usable as a data-binding
	''' source.
	''' </summary>
	<Serializable(), _
	Description("ApplicationSubcodes"), _
	Bindable(True), ListBindable(True)> _
	Public Class ApplicationSubcodes
		Inherits BusinessObjectCollection

#Region " Class Member Declarations "

		''' <summary>
		''' One logger for the whole class, created once with the type and never reassigned; the
		''' search, expand, add, remove and fill methods write their debug lines through it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Initialization"

		''' <summary>
		''' Does no work of its own; the base parameterless constructor still runs implicitly.
		''' </summary>
		Public Sub New()

		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identifiers to the base unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

			MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub

		''' <summary>
		''' Passes the collection name and owning business object to the base unchanged.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

			MyBase.New(Name, ParentObject)

		End Sub

		''' <summary>
		''' Hands the serialized state and stream context to the base unchanged so the base restores
		''' the collection's data.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the name, namespace and the four type fields the base reads. _ListType and
		''' _ItemType hold whatever App.GetAPITypeForInterface returns for the declared types, not
		''' the declared types themselves.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Only an empty name is replaced, so a name assigned before this runs is kept.
			If Me.Name.Length = 0 Then
				Me.Name = "ApplicationSubcodes"
			End If
			Me.MilerelNamespace = Enumerations.NamespaceEnum.ApplicationInfo
			_List = GetType(ApplicationSubcodes)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(ApplicationSubcode)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Shadows the base indexer to return ApplicationSubcode. An out-of-range index yields
		''' Nothing instead of an exception: with 3 items, index -1 or 3 returns Nothing, and index
		''' 2 returns the last item.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationSubcode
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), ApplicationSubcode)
				End If
				Return Nothing
			End Get
		End Property

		Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationSubcode)) As ApplicationSubcode

			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationSubcode))")

			' A null predicate is rejected before Expand is called, so no expansion work is done
			' for it.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' FirstOrDefault gives Nothing when no element matches. The CType on each element
			' throws InvalidCastException if Expand yields an object that is not an
			' ApplicationSubcode.
			Return Me.Expand().Select(Function(obj) CType(obj, ApplicationSubcode)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationSubcode)) As List(Of ApplicationSubcode)

			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationSubcode))")

			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' ToList builds a new list that is empty when nothing matches. Adding to or removing
			' from that list does not change this collection.
			Return Me.Expand().Select(Function(obj) CType(obj, ApplicationSubcode)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Each Expand overload forwards to the base overload of the same shape and narrows the
		''' result with CType. A Nothing result from the base comes back as Nothing.
		''' </summary>
		Public Shadows Function Expand() As ApplicationSubcodes
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand, ApplicationSubcodes)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationSubcodes
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), ApplicationSubcodes)
		End Function
		''' <summary>
		''' The append flag is passed straight to the base, which decides what happens to items
		''' already present.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationSubcodes
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), ApplicationSubcodes)
		End Function

		''' <summary>
		''' Loads the rows whose four key columns match the arguments. The filter names equal the
		''' Name values of the key members in InitializeSchema, and they are added in key order:
		''' Subsystem, Type, Code, Subcode (KeyPosition 1 to 4).
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal Subsystem As String, ByVal Type As String, ByVal Code As String, ByVal Subcode As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal Type As String,ByVal Code As String,ByVal Subcode As String)")
			' Reset must come first because the Filter belongs to this collection and keeps
			' earlier criteria. Without it, those criteria would stay in the filter alongside
			' these four.
			Me.Filter.Reset()
			Me.Filter.Add("Subsystem", Subsystem)
			Me.Filter.Add("Type", Type)
			Me.Filter.Add("Code", Code)
			Me.Filter.Add("Subcode", Subcode)
			' The parameterless Fill runs against the Filter built just above.
			Me.Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1, read after the base Add. With 3 items before the call the result is
		''' 3, which is the new item's index when the base appends it at the end.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As ApplicationSubcode) As Integer

			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationSubcode)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function
		''' <summary>
		''' The base creates the new item and the cast narrows it to ApplicationSubcode; an item of
		''' any other type would make the cast throw.
		''' </summary>
		Public Overridable Overloads Function Add() As ApplicationSubcode

			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), ApplicationSubcode)
		End Function

		''' <summary>
		''' Typed wrapper so that only ApplicationSubcode items reach the base Remove.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As ApplicationSubcode)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationSubcode)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds one Schema that maps each ApplicationSubcode property to an APP_SUBCODE column,
		''' with its .NET type, caption, limits and default, and then registers it in Schemas. If
		''' either optional argument is Nothing or empty, the schema falls back to the list type's
		''' full name or to the caption "Application Subcode".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As New Milerel.API.Core.Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = Me._List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Application Subcode"
			End If
			' Every member added below is mapped to a column of this table, which is declared as a
			' table rather than another database object type.
			objSchema.TableName = "APP_SUBCODE"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		' Each member follows the same pattern: create a typed PropertyInfo, set its property
		' name, column, .NET type, caption and limits, then add it to objSchema. The Add calls run
		' in alphabetical order of property name, not in key order.
		Dim member_AccessPointCode As New StringValuePropertyInfo 
		With member_AccessPointCode
			.Name = "AccessPointCode"
			.ColumnName = "ACCESSPOINT_CODE"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Access Point Code"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = Enumerations.AccessModifiers.Private
			' MinLength 0 allows an empty access point code, while MaxLength caps it at 24
			' characters.
			.MinLength = 0
			.MaxLength = 24
		End With
		objSchema.Add(member_AccessPointCode)

		Dim member_Active As New BooleanValuePropertyInfo 
		With member_Active
			.Name = "ActiveFlag"
			.ColumnName = "ACTIVE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Active"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Enumerations.AccessModifiers.Private
			' New items start active; AvailableToWebFlag also defaults to True, while
			' AutoPopulateFlag defaults to False.
			.DefaultValue = True
		End With
		objSchema.Add(member_Active)

		Dim member_AddedBy As New StringValuePropertyInfo 
		With member_AddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True
			' AddedBy is required but ChangedBy is not, even though both are USER_ID columns
			' limited to 20 characters.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 20
		End With
		objSchema.Add(member_AddedBy)

		Dim member_AddedOn As New DateValuePropertyInfo 
		With member_AddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(member_AddedOn)

		Dim member_AutoPopulateFlag As New BooleanValuePropertyInfo 
		With member_AutoPopulateFlag
			.Name = "AutoPopulateFlag"
			.ColumnName = "AUTO_POPULATE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Auto Populate Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.DefaultValue = False
		End With
		objSchema.Add(member_AutoPopulateFlag)

		Dim member_AvailableToWeb As New BooleanValuePropertyInfo 
		With member_AvailableToWeb
			.Name = "AvailableToWebFlag"
			.ColumnName = "AVAILABLE_TO_WEB_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Available To Web"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.DefaultValue = True
		End With
		objSchema.Add(member_AvailableToWeb)

		Dim member_ChangedBy As New StringValuePropertyInfo 
		With member_ChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 20
		End With
		objSchema.Add(member_ChangedBy)

		Dim member_ChangedOn As New DateValuePropertyInfo 
		With member_ChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(member_ChangedOn)

		Dim member_Code As New StringValuePropertyInfo 
		With member_Code
			.Name = "Code"
			.ColumnName = "CODE"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Code"
			.IsValueType = True
			.IsRequired = True
			' Code is one of the four key columns. It is required, read-only once saved, and third
			' in key order.
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_TYPE"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 24
		End With
		objSchema.Add(member_Code)

		Dim member_ConcurrencyId As New LongValuePropertyInfo 
		With member_ConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = Enumerations.AccessModifiers.Private
			' ConcurrencyId accepts 0 through 999999999999, a twelve-digit ceiling held in a Long.
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(member_ConcurrencyId)

		Dim member_Description As New StringValuePropertyInfo 
		With member_Description
			.Name = "Description"
			.ColumnName = "DESCR"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Description"
			.IsValueType = True
			' Description is the only required column outside the four keys and AddedBy.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "MEDIUM_DESCRIPTION"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 50
		End With
		objSchema.Add(member_Description)

		Dim member_DisplayOrder As New IntegerValuePropertyInfo 
		With member_DisplayOrder
			.Name = "DisplayOrder"
			.ColumnName = "DISPLAY_ORDER"
			.Type = GetType(Integer)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Display Order"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SORT_ORDER"
			.AccessModifier = Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(member_DisplayOrder)

		Dim member_Option1 As New StringValuePropertyInfo 
		With member_Option1
			.Name = "Option1"
			.ColumnName = "OPTION_1"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Option 1"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			' The three option columns have the same shape: varchar, at most 30 characters, not
			' required, and no default.
			.TypeRef = "varchar"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 30
		End With
		objSchema.Add(member_Option1)

		Dim member_Option2 As New StringValuePropertyInfo 
		With member_Option2
			.Name = "Option2"
			.ColumnName = "OPTION_2"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Option 2"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 30
		End With
		objSchema.Add(member_Option2)

		Dim member_Option3 As New StringValuePropertyInfo 
		With member_Option3
			.Name = "Option3"
			.ColumnName = "OPTION_3"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Option 3"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 30
		End With
		objSchema.Add(member_Option3)

		Dim member_ScreenRestriction As New StringValuePropertyInfo 
		With member_ScreenRestriction
			.Name = "ScreenRestriction"
			.ColumnName = "SCREEN_RESTRICTION"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			' The caption "Screen Security" differs from the property name ScreenRestriction, so
			' the caption, not the name, is the label text.
			.Caption = "Screen Security"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SCREEN_RESTRICTION"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 12
		End With
		objSchema.Add(member_ScreenRestriction)

		Dim member_StatusChangeDate As New DateValuePropertyInfo 
		With member_StatusChangeDate
			.Name = "StatusChangeDate"
			.ColumnName = "STATUS_CHANGE_DATE"
			.Type = GetType(DateTime)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Status Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(member_StatusChangeDate)

		Dim member_Subcode As New StringValuePropertyInfo 
		With member_Subcode
			.Name = "Subcode"
			.ColumnName = "SUBCODE"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Sub-Code"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			' Subcode is fourth and last in key order; like the other keys, it is required and
			' cannot change on update.
			.KeyPosition = 4
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 24
		End With
		objSchema.Add(member_Subcode)

		Dim member_Subsystem As New StringValuePropertyInfo 
		With member_Subsystem
			.Name = "Subsystem"
			.ColumnName = "SUBSYSTEM"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Subsystem"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			' Subsystem leads the key and, at 4 characters, is the shortest key column.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUBSYSTEM_CODE"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 4
		End With
		objSchema.Add(member_Subsystem)

		Dim member_Type As New StringValuePropertyInfo 
		With member_Type
			.Name = "Type"
			.ColumnName = "TYPE"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "Type"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			' Type is second in key order and shares the CODE_TYPE type reference and 24-character
			' limit with Code.
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_TYPE"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 24
		End With
		objSchema.Add(member_Type)

		Dim member_UserInstruction As New StringValuePropertyInfo 
		With member_UserInstruction
			.Name = "UserInstruction"
			.ColumnName = "USER_INSTRUCTION"
			.Type = GetType(String)
			.PropertyType = Enumerations.PropertyTypeEnum.Value
			.Caption = "User Instruction"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_SHORT"
			.AccessModifier = Enumerations.AccessModifiers.Private
			.MaxLength = 100
		End With
		objSchema.Add(member_UserInstruction)

			' The schema is registered only after every member has been added, so this method
			' never places a partly built schema in Schemas.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>
		''' Shadows the base shared method and returns descriptors for the item type, not the list.
		''' It resolves the implementation type for ApplicationSubcode, and if that type exposes a
		''' public shared PropertyDescriptors, it uses that method's result; otherwise
		''' TypeDescriptor.GetProperties reflects over the type.
		''' </summary>
		Public Shadows Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			Dim instanceType As Type
			Dim customCreateMethodInfo As System.Reflection.MethodInfo

			instanceType = App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.ApplicationInfo.ApplicationSubcode))
			' FlattenHierarchy means a public shared PropertyDescriptors declared on a base class
			' of instanceType is found as well.
			customCreateMethodInfo = instanceType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If customCreateMethodInfo Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(instanceType)
			Else
				' Invoke passes Nothing as the target because the method is shared, and passes no
				' arguments. The result is cast, so the found method must return a
				' PropertyDescriptorCollection.
				Return CType(customCreateMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If

		End Function

#End Region

	End Class
End Namespace
