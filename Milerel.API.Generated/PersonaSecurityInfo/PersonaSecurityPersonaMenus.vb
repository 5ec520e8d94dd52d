' Holds a bindable, serializable collection of persona menu records and describes how each record
' maps onto the PSM_PERSONA_MENU table. InitializeClass fixes the list and item types, and
' InitializeSchema builds and registers the column map, including the four key columns. Fill
' narrows the shared Filter to those four key values and then loads. Find and FindAll first call
' Expand and then test each item it returns against a caller's predicate. The typed indexer and
' the Add, Remove and Expand wrappers cast the base collection's results to the menu types.
#Region " Imports "

Imports System
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Data.SqlTypes
Imports TIMSS
Imports TIMSS.Enumerations

Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core

#End Region

Namespace PersonaSecurityInfo
#Region " Class PersonaSecurityPersonaMenus "
<Serializable(), Description("PersonaSecurityPersonaMenus"), Bindable(True), ListBindable(True)> _
Public Class PersonaSecurityPersonaMenus
	Inherits BusinessObjectCollection
	''' <summary>
	''' Shared by every instance of the collection; it only traces entry to and exit from the
	''' members below at debug level.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region " Constructors "
	''' <summary>
	''' Each constructor passes its arguments straight to the matching BusinessObjectCollection
	''' constructor and adds no state of its own.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal UserId As String, ByVal OrgId As String, OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor; the stored state is handed to the base class, which the
	''' Serializable attribute on this class relies on.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' A name that is already set is kept, and the class name is used only when the current
		' name is empty.
		If Name.Length = 0 Then Name = "PersonaSecurityPersonaMenus"
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
		' _List and _Item hold the interface types, and App.GetAPITypeForInterface maps each one
		' to the type used at run time; InitializeSchema reads _List.FullName as its default
		' schema name, so _List must be set before the schema is built.
		_List = GetType(PersonaSecurityPersonaMenus)
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(PersonaSecurityPersonaMenu)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

#End Region

#Region " Properties "
	Default Public ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityPersonaMenu
		Get
			' Me is cast to List(Of BusinessObject) only to read the count. An index outside 0 to
			' Count - 1, such as -1 or Count, yields Nothing instead of throwing.
			If nIndex >= 0 And nIndex < CType(Me, List(Of BusinessObject)).Count Then
				Item = CType((MyBase.Item(nIndex)), PersonaSecurityPersonaMenu)
			Else
				Item = Nothing
			End If
		End Get
	End Property

#End Region

#Region " Methods "
	''' <summary>
	''' Finds a particular instance in the collection.  Each instance in the collection
	''' is passed into the matching function.  When the matching function returns true,
	''' the item is returned.
	''' </summary>
	''' <param name="Match">Predicate used to match a member of the collection</param>
	''' <remarks>Returns Nothing if no match is found</remarks>
	Public Function Find(Match as Predicate(of PersonaSecurityPersonaMenu)) As PersonaSecurityPersonaMenu
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityPersonaMenu))")
		' Checked before Expand runs, so a missing predicate fails without touching the
		' collection.
		If Match Is Nothing Then Throw new ArgumentNullException("Match")
		' The search runs over the collection that Expand returns, not directly over Me.
		dim objs As PersonaSecurityPersonaMenus = Expand()

		' FirstOrDefault stops at the first match in enumeration order and yields Nothing when no
		' item matches or the collection is empty.
		Return (
			From obj in objs Where Match(CType(obj,PersonaSecurityPersonaMenu)) Select CType(obj,PersonaSecurityPersonaMenu)
		).FirstOrDefault()

	End Function

	''' <summary>
	''' Finds all instances in a collection that match a predicate.  Each instance in the collection
	''' is passed into the matching function.  When the matching function returns true,
	''' the item is returned.
	''' </summary>
	''' <param name="Match">Predicate used to match a member of the collection</param>
	''' <remarks>Returns Nothing if no match is found</remarks>
	Public Function FindAll(Match as Predicate(of PersonaSecurityPersonaMenu)) As List(Of PersonaSecurityPersonaMenu)
		_logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of PersonaSecurityPersonaMenu))")
		If Match Is Nothing Then Throw new ArgumentNullException("Match")
		dim objs As PersonaSecurityPersonaMenus = Expand()

		' ToList gathers every match in enumeration order. When nothing matches, it returns an
		' empty list rather than Nothing.
		Return (
			From obj in objs Where Match(CType(obj,PersonaSecurityPersonaMenu)) Select CType(obj,PersonaSecurityPersonaMenu)).ToList()

	End Function
	''' <summary>
	''' Each Expand overload hides the base version and casts its result to this collection type, so
	''' callers get typed access; CType throws if the base returns an object of another type.
	''' </summary>
	Public Overloads Function Expand() As PersonaSecurityPersonaMenus
		_logger.Debug(BusinessContext,"Executing Expand()")
		Return CType(MyBase.Expand(),PersonaSecurityPersonaMenus)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter) As PersonaSecurityPersonaMenus
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter),PersonaSecurityPersonaMenus)
	End Function

	''' <summary>
	''' The append flag is passed on unchanged; what it does is decided by the base Expand.
	''' </summary>
	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityPersonaMenus
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return CType(MyBase.Expand(newFilter,append),PersonaSecurityPersonaMenus)
	End Function

	Public Overridable Overloads Sub Fill(ByVal PersonaCode As String, ByVal OrganizationId As String, OrganizationUnitId As String, ByVal MenuId As Long)
		_logger.Debug(BusinessContext,"Executing Fill(ByVal PersonaCode As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MenuId As Long)")
		' Resetting first keeps criteria left by an earlier call from combining with the new ones.
		' The four values added next are the properties the schema marks as key positions 1 to 4.
		Filter.Reset()
		Filter.Add("PersonaCode", PersonaCode)
		Filter.Add("OrganizationId", OrganizationId)
		Filter.Add("OrganizationUnitId", OrganizationUnitId)
		Filter.Add("MenuId", MenuId)
		' The parameterless Fill loads using the Filter that was just built.
		Fill()
	End Sub

	Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityPersonaMenu) As Integer
		_logger.Debug(BusinessContext,"Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMenu)")
		MyBase.Add(Item)
		' The index is taken as Count - 1 after the base add. With three items before the call it
		' returns 3, which is the new item's position only when the base appends at the end.
		Return Me.Count - 1
	End Function
	
	Public Overridable Overloads Function Add() As PersonaSecurityPersonaMenu
		_logger.Debug(BusinessContext,"Executing Add()")
		' The base creates the new item, and this wrapper only casts it to the menu item type.
		Return CType(MyBase.Add(),PersonaSecurityPersonaMenu)
	End Function

	Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityPersonaMenu)
		_logger.Debug(BusinessContext,"Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMenu)")
		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' A Nothing or empty argument falls back to the default, because String.IsNullOrEmpty treats
	''' both the same.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName as String = "", Optional ByVal strItemCaption as String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim oSchema As Schema

		oSchema = New Schema
		If Not(String.IsNullOrEmpty(strFullName)) Then
			oSchema.Name = strFullName
		Else
			oSchema.Name = _List.FullName
		End If
		If Not(String.IsNullOrEmpty(strItemCaption)) Then
			oSchema.ItemCaption = strItemCaption
		Else
			oSchema.ItemCaption = "Persona Security Persona Menu"
		End If
		' Binds the schema to one database table rather than another kind of object, with the
		' primary search group enabled.
		oSchema.TableName = "PSM_PERSONA_MENU"
		oSchema.UsePrimarySearchGroup = True
		oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		Dim LongValueProperty1 As New LongValuePropertyInfo
		With LongValueProperty1
			.Name = "MenuId"
			.ColumnName = "MENU_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Menu Id"
			' MenuId is auto-numbered but not generated upfront and is key position 4. Its range
			' of 18 nines each way fits within Int64.
			.IsAutoNumbered = True
			.IsValueType = True
			.KeyPosition = 4
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Private
			.MinValue = -999999999999999999
			.MaxValue = 999999999999999999
		End With
		oSchema.Add(LongValueProperty1)

		Dim StringValueProperty2 As New StringValuePropertyInfo
		With StringValueProperty2
			.Name = "PersonaCode"
			.ColumnName = "PERSONA_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Persona Code"
			.IsValueType = True
			' PersonaCode is key position 1, upper-cased, and at most 24 characters long.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 24
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty2)

		Dim LongValueProperty3 As New LongValuePropertyInfo
		With LongValueProperty3
			.Name = "ParentMenuId"
			' ParentMenuId has the same numeric range as MenuId, but it is neither a key nor
			' auto-numbered.
			.ColumnName = "PARENT_MENU_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Parent Menu Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Private
			.MinValue = -999999999999999999
			.MaxValue = 999999999999999999
		End With
		oSchema.Add(LongValueProperty3)

		Dim BooleanValueProperty4 As New BooleanValuePropertyInfo
		With BooleanValueProperty4
			.Name = "ActiveFlag"
			.ColumnName = "ACTIVE_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Active Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Private
			' New rows are active unless a caller clears the flag.
			.DefaultValue = true
		End With
		oSchema.Add(BooleanValueProperty4)

		Dim IntegerValueProperty5 As New IntegerValuePropertyInfo
		With IntegerValueProperty5
			.Name = "DisplayOrder"
			.ColumnName = "DISPLAY_ORDER"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Display Order"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Private
			' DisplayOrder is limited to the range 0 to 999.
			.MinValue = 0
			.MaxValue = 999
		End With
		oSchema.Add(IntegerValueProperty5)

		Dim StringValueProperty6 As New StringValuePropertyInfo
		With StringValueProperty6
			.Name = "MenuCaption"
			.ColumnName = "MENU_CAPTION"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Menu Caption"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "MEDIUM_DESCRIPTION"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 50
			' Like the other text columns here, the caption is upper-cased, so mixed-case input is
			' not kept as typed.
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty6)

		Dim StringValueProperty7 As New StringValuePropertyInfo
		With StringValueProperty7
			.Name = "ImageName"
			.ColumnName = "IMAGE_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Image Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "FILE_PATH"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 200
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty7)

		Dim StringValueProperty8 As New StringValuePropertyInfo
		With StringValueProperty8
			.Name = "Command"
			.ColumnName = "COMMAND"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Command"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SQLSTATEMENT"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			' Command allows up to 2000 characters, which is the longest text column in this
			' schema.
			.MaxLength = 2000
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty8)

		Dim StringValueProperty9 As New StringValuePropertyInfo
		With StringValueProperty9
			.Name = "TooltipText"
			.ColumnName = "TOOLTIP_TEXT"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Tooltip Text"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 255
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty9)

		Dim StringValueProperty10 As New StringValuePropertyInfo
		With StringValueProperty10
			.Name = "AccesspointCode"
			.ColumnName = "ACCESSPOINT_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Accesspoint Code"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 24
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty10)

		Dim StringValueProperty11 As New StringValuePropertyInfo
		With StringValueProperty11
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty11)

		Dim DateValueProperty12 As New DateValuePropertyInfo
		With DateValueProperty12
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
			' App.ServerDateTime is read once, when InitializeSchema runs, and stored on the
			' property info. It is not read again here for each new item.
			.DefaultValue = App.ServerDateTime
		End With
		oSchema.Add(DateValueProperty12)

		Dim StringValueProperty13 As New StringValuePropertyInfo
		With StringValueProperty13
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty13)

		Dim DateValueProperty14 As New DateValuePropertyInfo
		With DateValueProperty14
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			' Unlike AddedOn, ChangedOn has no default value.
			.AccessModifier = AccessModifiers.Private
		End With
		oSchema.Add(DateValueProperty14)

		Dim LongValueProperty15 As New LongValuePropertyInfo
		With LongValueProperty15
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Private
			' ConcurrencyId starts at 0 and must stay between 0 and 999999999999.
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		oSchema.Add(LongValueProperty15)

		Dim StringValueProperty16 As New StringValuePropertyInfo
		With StringValueProperty16
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Private
			' Both organization keys, at positions 2 and 3, default to "STARTUP" and allow at most
			' 8 characters.
			.DefaultValue = "STARTUP"
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty16)

		Dim StringValueProperty17 As New StringValuePropertyInfo
		With StringValueProperty17
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Private
			.DefaultValue = "STARTUP"
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(StringValueProperty17)

		' The schema takes effect only once it is added to Schemas; every step before this only
		' builds it.
		Schemas.Add(oSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

	''' <summary>
	''' Returns the property descriptors of the run-time item type and prefers a descriptor method
	''' of that type's own when it has one.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim _type As Type = App.GetAPITypeForInterface(GetType(PersonaSecurityPersonaMenu))
		' FlattenHierarchy also finds a public shared PropertyDescriptors method declared on a
		' base class of the resolved type.
		Dim _propDesc As MethodInfo = _type.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
		If _propDesc Is Nothing Then
			' If no such method exists, the descriptors come from standard TypeDescriptor
			' reflection over the resolved type.
			Return TypeDescriptor.GetProperties(_type)
		Else
			' The method is shared, so it is invoked with no target instance and with no
			' arguments.
			Return CType(_propDesc.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function
#End Region
End Class
#End Region
End Namespace
