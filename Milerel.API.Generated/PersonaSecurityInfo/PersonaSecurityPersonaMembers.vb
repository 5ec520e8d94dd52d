' Holds a typed list of persona-member business objects on top of the generic
' BusinessObjectCollection, backed by the PSM_PERSONA_MEMBER table. The key is four string
' columns. InitializeClass records the list and item types, and InitializeSchema uses them to
' build a column schema for that table. Indexing, Find, FindAll and Expand call the base
' collection and cast its results back to the persona-member types. Fill sets the shared Filter
' from the four key values before loading, while Add and Remove pass items to the base as plain
' BusinessObjects.
#Region "Imports statements"

Imports System
Imports System.Collections.Generic
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports TIMSS.Enumerations

#End Region

Namespace PersonaSecurityInfo
	''' <summary>
	''' Serializable pairs with the deserialization constructor below, and the binding attributes
	''' let the collection be bound as a list source.
	''' </summary>
	<Serializable()> _
	<Description("PersonaSecurityPersonaMembers")> _
	<Bindable(True)> <ListBindable(True)> _
	Public Class PersonaSecurityPersonaMembers
		Inherits API.Core.BusinessObjectCollection

#Region "Class Members"
		''' <summary>
		''' Shared by every instance, so the logger is created once for the class rather than per
		''' collection.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"
		''' <summary>
		''' Default Contructor
		''' </summary>
		Public Sub New()
			' Each constructor only forwards its arguments to the matching base constructor and
			' adds no setup of its own.
			MyBase.New()
		End Sub

		''' <summary>
		''' Interaction constructor
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Named constructor
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor
		''' </summary>
		Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			' Used when a serialized collection is restored; info and context go to the base
			' unchanged.
			MyBase.New(info, context)
		End Sub

#End Region

#Region "Public Properties"
		''' <summary>
		''' Initializes the class
		''' </summary>
		Protected Overrides Sub InitializeClass()

			_logger.Debug("Entering InitializeClass()")

			' A default name is set only when none was given, so a name passed to the named
			' constructor is kept.
			If Name.Length = 0 Then Name = "PersonaSecurityPersonaMembers"

			MilerelNamespace = NamespaceEnum.PersonaSecurityInfo

			' _List must be set here before InitializeSchema runs, because the schema falls back
			' to _List.FullName for its name.
			_List = GetType(PersonaSecurityPersonaMembers)
			' The concrete list and item types are whatever the application returns for each
			' declared type, so a substituted implementation can stand in for these classes.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(PersonaSecurityPersonaMember)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

#End Region

#Region "Public Methods"
		''' <summary>
		''' Item property
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityPersonaMember
			Get
				' Out-of-range indexes return Nothing instead of throwing. For example, with Count
				' = 3, index 3 or -1 gives Nothing and index 2 gives the last item.
				If (nIndex >= 0) And (nIndex < Count) Then
					Return CType(MyBase.Item(nIndex), PersonaSecurityPersonaMember)
				End If
				Return Nothing
			End Get
		End Property


		''' <summary>
		''' Find a PersonaSecurityPersonaMember in this collection
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of PersonaSecurityPersonaMember)) As PersonaSecurityPersonaMember
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityPersonaMember))")
			' A missing predicate is rejected before Expand is called, so no expansion work is
			' done for a bad call.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' Searches the result of Expand() rather than this instance directly, casting each
			' element to the item type. It returns the first match, or Nothing when nothing
			' matches.
			Return Expand().Select(Function(ByVal obj As BusinessObject) CType(obj, PersonaSecurityPersonaMember)).Where(Function(ByVal obj As PersonaSecurityPersonaMember) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Find all PersonaSecurityPersonaMembers in this collection that match the search criteria
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of PersonaSecurityPersonaMember)) As List(Of PersonaSecurityPersonaMember)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityPersonaMember))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' Works like Find but gathers every match into a new list, which is empty rather than
			' Nothing when there are no matches.
			Return Expand().Select(Function(ByVal obj As BusinessObject) CType(obj, PersonaSecurityPersonaMember)).Where(Function(ByVal obj As PersonaSecurityPersonaMember) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Expand current PersonaSecurityPersonaMembers collection to filter context.
		''' </summary>
		Public Shadows Function Expand() As PersonaSecurityPersonaMembers
			_logger.Debug(BusinessContext, "Executing Expand()")
			' The base returns its own collection type, and the cast restores the typed collection
			' so callers keep the typed Item and Find members.
			Return CType(MyBase.Expand(), PersonaSecurityPersonaMembers)
		End Function

		''' <summary>
		''' Expand current PersonaSecurityPersonaMembers collection to include new Filter
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As PersonaSecurityPersonaMembers
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), PersonaSecurityPersonaMembers)
		End Function

		''' <summary>
		''' Expand function
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityPersonaMembers
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed through untouched; how it changes the filter is decided by
			' the base Expand.
			Return CType(MyBase.Expand(newFilter, append), PersonaSecurityPersonaMembers)
		End Function

		''' <summary>
		''' Custom Fill method for complex key collection. Properly handles the Filter.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal PersonaCode As String, ByVal UserId As String, _
												ByVal OrganizationId As String, ByVal OrganizationUnitId As String)

			_logger.Debug(BusinessContext, "Executing Fill(ByVal PersonaCode As String,ByVal UserId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
			' Clearing first keeps conditions from an earlier Fill or Expand from combining with
			' the new keys.
			Filter.Reset()

			' The four conditions follow KeyPosition 1 to 4 in the schema, and their names must
			' match the schema property names to select a single member row.
			Filter.Add("PersonaCode", PersonaCode)
			Filter.Add("UserId", UserId)
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			' The parameterless Fill loads using the Filter that was just built.
			Fill()
		End Sub

		''' <summary>
		''' Add function
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityPersonaMember) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMember)")
			MyBase.Add(CType(Item, Milerel.API.Core.BusinessObject))
			' The new index is computed as Count - 1 after the base add. For example, two items
			' before the call give Count 3 and a return value of 2.
			Return (Count - 1)
		End Function

		''' <summary>
		''' Add function
		''' </summary>
		Public Overridable Overloads Function Add() As PersonaSecurityPersonaMember
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates the new item, and DirectCast requires it to be a
			' PersonaSecurityPersonaMember or a subtype, otherwise an InvalidCastException is
			' thrown.
			Return DirectCast(MyBase.Add(), PersonaSecurityPersonaMember)
		End Function

		''' <summary>
		''' Remove function
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityPersonaMember)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersonaMember)")
			MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
		End Sub

#End Region

#Region "Protected Methods"
		''' <summary>
		''' Initialize Schema
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim sch As Core.Schema = New Core.Schema()
			' Non-empty arguments override the schema name and item caption; omitted or empty ones
			' fall back to the list type's full name and a fixed caption.
			If Not String.IsNullOrEmpty(strFullName) Then
				sch.Name = strFullName
			Else
				sch.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				sch.ItemCaption = strItemCaption
			Else
				sch.ItemCaption = "Persona Security Persona Member"
			End If

			sch.TableName = "PSM_PERSONA_MEMBER"
			sch.UsePrimarySearchGroup = True
			sch.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

			Dim objPropInfo_PersonaCode As New StringValuePropertyInfo()
			With objPropInfo_PersonaCode
				.Name = "PersonaCode"
				.ColumnName = "PERSONA_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Persona Code"
				.IsValueType = True
				' KeyPosition 1 to 4 on PersonaCode, UserId, OrganizationId and OrganizationUnitId
				' forms the composite key; the audit, concurrency and flag columns carry no key
				' position.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				' Key strings are held in upper case with a limit of 24 characters for the persona
				' code, 20 for user ids and 8 for the organization columns.
				.Capitalization = CapitalizationRuleEnum.UpperCase

			End With
			sch.Add(objPropInfo_PersonaCode)

			Dim objPropInfo_UserId As New StringValuePropertyInfo()
			With objPropInfo_UserId
				.Name = "UserId"
				.ColumnName = "USER_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "User Id"
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase

			End With
			sch.Add(objPropInfo_UserId)

			Dim objPropInfo_OrganizationId As New StringValuePropertyInfo()
			With objPropInfo_OrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CapitalizationRuleEnum.UpperCase

			End With
			sch.Add(objPropInfo_OrganizationId)

			Dim objPropInfo_OrganizationUnitId As New StringValuePropertyInfo()
			With objPropInfo_OrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.KeyPosition = 4
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' Both organization columns share the ORG type reference and the 8-character
				' limit.
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CapitalizationRuleEnum.UpperCase

			End With
			sch.Add(objPropInfo_OrganizationUnitId)

			Dim objPropInfo_AddedBy As New StringValuePropertyInfo()
			With objPropInfo_AddedBy
				.Name = "AddedBy"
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
			sch.Add(objPropInfo_AddedBy)

			Dim objPropInfo_AddedOn As New DateValuePropertyInfo()
			With objPropInfo_AddedOn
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
				' The server date and time is read once, while the schema is being built, and that
				' value becomes the default for AddedOn.
				.DefaultValue = [Global].App.ServerDateTime

			End With
			sch.Add(objPropInfo_AddedOn)

			Dim objPropInfo_ChangedBy As New StringValuePropertyInfo()
			With objPropInfo_ChangedBy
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
			sch.Add(objPropInfo_ChangedBy)

			Dim objPropInfo_ChangedOn As New DateValuePropertyInfo()
			With objPropInfo_ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				' Unlike AddedOn, ChangedOn gets no default value.
				.AccessModifier = AccessModifiers.Public

			End With
			sch.Add(objPropInfo_ChangedOn)

			Dim objPropInfo_ConcurrencyId As New LongValuePropertyInfo()
			With objPropInfo_ConcurrencyId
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
				.DefaultValue = 0
				.MinValue = 0
				' ConcurrencyId defaults to 0 and is bounded from 0 to 999999999999, twelve
				' digits, which fits easily in an Int64.
				.MaxValue = 999999999999

			End With
			sch.Add(objPropInfo_ConcurrencyId)

			Dim objPropInfo_DefaultFlag As New BooleanValuePropertyInfo()
			With objPropInfo_DefaultFlag
				.Name = "DefaultFlag"
				.ColumnName = "DEFAULT_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Default Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				' DefaultFlag is stored under the YES_NO type reference and defaults to False for
				' new members.
				.DefaultValue = False

			End With
			sch.Add(objPropInfo_DefaultFlag)

			' The schema takes effect only once it is added to Schemas, after every column has
			' been appended.
			Schemas.Add(sch)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

#End Region

		''' <summary>
		''' Shared, so callers can get the item's property descriptors without creating a collection
		''' or an item.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Resolves the concrete item type, then looks for a public static PropertyDescriptors
			' method on it, including inherited ones through FlattenHierarchy.
			Dim interfaceType As Type = ([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPersonaMember)))
			Dim mi As Reflection.MethodInfo = interfaceType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

			' When the resolved type has no such method, the standard TypeDescriptor properties of
			' that type are returned instead.
			If mi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(interfaceType)
			Else
				' The static method is invoked with no instance and no arguments. A return value
				' of any other type makes DirectCast throw an InvalidCastException.
				Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class

End Namespace
