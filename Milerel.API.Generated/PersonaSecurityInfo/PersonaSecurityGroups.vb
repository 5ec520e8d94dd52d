' Provides a strongly typed collection of persona security group business objects on top of
' BusinessObjectCollection. InitializeClass records the list and item interface types and resolves
' their concrete API types through App.GetAPITypeForInterface. InitializeSchema describes how each
' item property maps to a column of the PSM_GROUP table, with a three-part key of GroupId,
' OrganizationId and OrganizationUnitId. Fill loads rows by setting the shared Filter to those
' three key values, while Find and FindAll run a predicate over the result of Expand. The typed
' Item, Add and Remove members cast to and from the base BusinessObject types, and most calls
' write a debug log entry.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Xml.Linq
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core
Namespace PersonaSecurityInfo
	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below so the collection
	''' can be serialized. Bindable and ListBindable mark the class for data binding.
	''' </summary>
	<Serializable()> _
	<Description("PersonaSecurityGroups")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class PersonaSecurityGroups
		Inherits Global.Milerel.API.Core.BusinessObjectCollection
		'------------------Property Declarations-----------------------
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Passes the user, organization and organization unit ids unchanged to the base
		''' collection.
		''' </summary>
		Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		''' <summary>
		''' Creates the collection as a named member of a parent business object. The name given
		''' here is what InitializeClass checks before it applies its own default.
		''' </summary>
		Sub New(ByVal Name As String, ByVal ParentObject As Global.Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' This is the deserialization constructor that the Serializable pattern requires. Its
		''' signature must stay as it is so deserialization can find it.
		''' </summary>
		Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		'-----------------Object Initialization---------------------
		
		Protected Overloads Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			
			' A name that is already set is kept. Only an empty name is replaced with the class
			' name.
			If Me.Name.Length = 0 Then
				Me.Name = "PersonaSecurityGroups"
			End If
			Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
			
			' The interface types go into _List and _Item first, because each following
			' GetAPITypeForInterface call reads the field that was just assigned. _ListType and
			' _ItemType then hold the concrete types that App maps those interfaces to.
			MyBase._List = GetType(Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroups])
			
			
			Me._ListType = [Global].App.GetAPITypeForInterface(_List)
			MyBase._Item = GetType(Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup])
			Me._ItemType = [Global].App.GetAPITypeForInterface(_Item)
			
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		'-----------------Object Properties---------------------	
		
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Global.Milerel.[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup]
			Get
				' An out-of-range index returns Nothing instead of throwing. For example, on a
				' collection of three items, Item(3) and Item(-1) both give Nothing, and Item(2)
				' gives the last item.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return MyBase.Item(nIndex)
				Else
					Return Nothing
				End If
			End Get
		End Property
		
		
		
		'-----------------Object Methods---------------------
		
		Overloads Function Find(ByVal Match As Predicate(Of Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup])) As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup]
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityGroup))")
			' A null predicate is rejected before Expand runs, so a bad call never triggers a
			' load.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the collection that Expand returns, not over Me directly. The
			' first match in enumeration order is returned, or Nothing when no item matches.
			Dim localList As PersonaSecurityGroups = Expand()
			Return (From obj As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup] In localList Where Match(obj)).FirstOrDefault
		End Function
		
		Overloads Function FindAll(ByVal Match As Predicate(Of Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup])) As Generic.List(Of Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup])
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityGroup))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' This returns a new List holding every item that matches. When nothing matches, the
			' list is empty rather than Nothing.
			Dim localList As PersonaSecurityGroups = Expand()
			Return (From obj As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup] In localList Where Match(obj)).ToList
		End Function
		
		''' <summary>
		''' All three Expand overloads only log the call and hand back the base result typed as this
		''' collection. Find and FindAll depend on the parameterless form.
		''' </summary>
		Overloads Function Expand() As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroups]
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function
		
		Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroups]
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function
		
		''' <summary>
		''' The append flag is passed to the base unchanged, so that method alone decides whether
		''' the new rows add to the existing contents or replace them.
		''' </summary>
		Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroups]
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function
		
		Overridable Overloads Sub Fill(ByVal GroupId As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal GroupId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
			' The filter is reset first so that conditions left by an earlier Fill or Expand do
			' not combine with these three. The steps must run in order: reset, add the key
			' values, then call Fill, which loads using the filter.
			Filter.Reset()
			' The filter keys are the schema property names, not the column names. The three
			' values match key positions 1, 2 and 3 defined in InitializeSchema.
			Filter.Add("GroupId", GroupId)
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Fill()
		End Sub
		
		Overridable Overloads Function Add(ByVal Item As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup]) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroup)")
			' The returned index is Count - 1 after the add, which is the last position. For
			' example, adding to a collection of two items returns 2.
			MyBase.Add(CType(Item, BusinessObject))
			Return Count - 1
		End Function
		
		Overridable Overloads Function Add() As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup]
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base class creates the new item, and it is returned typed as
			' PersonaSecurityGroup.
			Return MyBase.Add()
		End Function
		
		Overridable Overloads Sub Remove(ByVal Item As Global.[Milerel].[API].[Generated].[PersonaSecurityInfo].[PersonaSecurityGroup])
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroup)")
			' The item is cast to BusinessObject so the call reaches the base Remove overload
			' instead of calling this method again.
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub
		
		''' <summary>
		''' Builds the single schema for this collection. A non-empty strFullName or strItemCaption
		''' replaces the defaults, while an empty or Nothing argument falls back to _List.FullName
		''' and "Persona Security Group".
		''' </summary>
		Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			
			_logger.Debug("Entering InitializeSchema")
			Dim Schema As New Milerel.API.Core.Schema
			' Initialize TypeSchema 
			If Not String.IsNullOrEmpty(strFullName) Then
				Schema.Name = strFullName
			Else
				' _List is assigned in InitializeClass, so that method must run before this
				' fallback can produce a name.
				Schema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				Schema.ItemCaption = strItemCaption
			Else
				Schema.ItemCaption = "Persona Security Group"
			End If
			' Every property below maps to a column of this table. DatabaseObjectType marks it as
			' a table rather than some other kind of database object.
			Schema.TableName = "PSM_GROUP"
			Schema.UsePrimarySearchGroup = True
			Schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
	
			
			' Define GroupId Property
			Dim _GroupIdProperty As New Milerel.API.Core.StringValuePropertyInfo
			With _GroupIdProperty
			.Name = "GroupId"
			.ColumnName = "GROUP_ID"
			.Type = GetType(String)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Group Id"
			.IsValueType = True
			' GroupId holds key position 1. OrganizationId (2) and OrganizationUnitId (3) complete
			' the composite key, and properties without a KeyPosition are not part of it.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "GROUP_CODE"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' String properties carry a length range and an UpperCase capitalization rule. Here a
			' group id can be from 0 to 30 characters.
			.MaxLength = 30
			.Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			Schema.Add(_GroupIdProperty)
			
			
			Dim _GroupNameProperty As New Milerel.API.Core.StringValuePropertyInfo
			With _GroupNameProperty
			.Name = "GroupName"
			.ColumnName = "GROUP_NAME"
			.Type = GetType(String)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Group Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "FULL_NAME"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' GroupName allows up to 80 characters, and GroupDescription below allows up to 255.
			' Both also use the UpperCase rule.
			.MaxLength = 80
			.Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			Schema.Add(_GroupNameProperty)
			
			
			Dim _GroupDescriptionProperty As New Milerel.API.Core.StringValuePropertyInfo
			With _GroupDescriptionProperty
			.Name = "GroupDescription"
			.ColumnName = "GROUP_DESCRIPTION"
			.Type = GetType(String)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Group Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 255
			.Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			Schema.Add(_GroupDescriptionProperty)
			
			
			' The Boolean flags all use TypeRef YES_NO. ActiveFlag, UseDebugToolsFlag and
			' UseStyleDesignerFlag default to True, and every other flag defaults to False.
			Dim _ActiveFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _ActiveFlagProperty
			.Name = "ActiveFlag"
			.ColumnName = "ACTIVE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Active Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = True
			End With
			Schema.Add(_ActiveFlagProperty)
			
			
			Dim _UseApplicationDesignerFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseApplicationDesignerFlagProperty
			.Name = "UseApplicationDesignerFlag"
			.ColumnName = "USE_APP_DESIGNER_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Application Designer Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_UseApplicationDesignerFlagProperty)
			
			
			Dim _UseDbDesignerFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseDbDesignerFlagProperty
			.Name = "UseDbDesignerFlag"
			.ColumnName = "USE_DB_DESIGNER_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Db Designer Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_UseDbDesignerFlagProperty)
			
			
			Dim _UseToolbarDesignerFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseToolbarDesignerFlagProperty
			.Name = "UseToolbarDesignerFlag"
			.ColumnName = "USE_TOOLBAR_DESIGNER_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Toolbar Designer Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_UseToolbarDesignerFlagProperty)
			
			
			Dim _PublishScreensFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _PublishScreensFlagProperty
			.Name = "PublishScreensFlag"
			.ColumnName = "PUBLISH_SCREENS_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Publish Screens Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_PublishScreensFlagProperty)
			
			
			' AddedBy and ChangedBy map to the ADDOPER and MODOPER columns and share the USER_ID
			' type reference, with at most 20 characters each.
			Dim _AddedByProperty As New Milerel.API.Core.StringValuePropertyInfo
			With _AddedByProperty
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			Schema.Add(_AddedByProperty)
			
			
			Dim _AddedOnProperty As New Milerel.API.Core.DateValuePropertyInfo
			With _AddedOnProperty
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(Date)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			' The default is taken from ServerDateTime.Date when the schema is built, so the time
			' of day is dropped. A schema built at 14:30 gets midnight of that date. ChangedOn
			' below has no default at all.
			.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			Schema.Add(_AddedOnProperty)
			
			
			Dim _ChangedByProperty As New Milerel.API.Core.StringValuePropertyInfo
			With _ChangedByProperty
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			Schema.Add(_ChangedByProperty)
			
			
			Dim _ChangedOnProperty As New Milerel.API.Core.DateValuePropertyInfo
			With _ChangedOnProperty
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(Date)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(_ChangedOnProperty)
			
			
			' ConcurrencyId is a Long that defaults to 0 and is limited to the range 0 through
			' 999999999999, which is twelve digits.
			Dim _ConcurrencyIdProperty As New Milerel.API.Core.LongValuePropertyInfo
			With _ConcurrencyIdProperty
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999999999999
			End With
			Schema.Add(_ConcurrencyIdProperty)
			
			
			Dim _OrganizationIdProperty As New Milerel.API.Core.StringValuePropertyInfo
			With _OrganizationIdProperty
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			' OrganizationId and OrganizationUnitId both default to "STARTUP". That value is seven
			' characters long, which fits within their MaxLength of 8.
			.DefaultValue = "STARTUP"
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			Schema.Add(_OrganizationIdProperty)
			
			
			Dim _OrganizationUnitIdProperty As New Milerel.API.Core.StringValuePropertyInfo
			With _OrganizationUnitIdProperty
			.Name = "OrganizationUnitId"
			' This is key position 3 and the last of the three values that Fill places in the
			' filter.
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = "STARTUP"
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			Schema.Add(_OrganizationUnitIdProperty)
			
			
			Dim _UseDebugToolsFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseDebugToolsFlagProperty
			.Name = "UseDebugToolsFlag"
			.ColumnName = "USE_DEBUG_TOOLS_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Debug Tools Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = True
			End With
			Schema.Add(_UseDebugToolsFlagProperty)
			
			
			Dim _UseStyleDesignerFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseStyleDesignerFlagProperty
			.Name = "UseStyleDesignerFlag"
			.ColumnName = "USE_STYLE_DESIGNER_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Style Designer Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = True
			End With
			Schema.Add(_UseStyleDesignerFlagProperty)
			
			
			Dim _UseWebDesignerFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseWebDesignerFlagProperty
			.Name = "UseWebDesignerFlag"
			.ColumnName = "USE_WEB_DESIGNER_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Web Designer Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_UseWebDesignerFlagProperty)
			
			
			Dim _UseUnifiedSearchFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseUnifiedSearchFlagProperty
			.Name = "UseUnifiedSearchFlag"
			.ColumnName = "USE_UNIFIED_SEARCH_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Unified Search Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_UseUnifiedSearchFlagProperty)
			
			
			Dim _UseWsdFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _UseWsdFlagProperty
			.Name = "UseWsdFlag"
			.ColumnName = "USE_WSD_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Use Wsd Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_UseWsdFlagProperty)
			
			
			Dim _PublishWebserviceFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
			With _PublishWebserviceFlagProperty
			.Name = "PublishWebserviceFlag"
			.ColumnName = "PUBLISH_WEBSERVICE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Publish Webservice Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = False
			End With
			Schema.Add(_PublishWebserviceFlagProperty)
			
			' The schema is registered only after every property has been added to it, so Schemas
			' never holds a partly built schema.
			Schemas.Add(Schema)	
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		''' <summary>
		''' Resolves the concrete item type through App. If that type exposes a public static
		''' PropertyDescriptors method, including an inherited one because of FlattenHierarchy, it
		''' is invoked with no target and no arguments. Otherwise TypeDescriptor.GetProperties reads
		''' the type's properties.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim collection As PropertyDescriptorCollection
			Dim thisType As Type
			Dim method As System.Reflection.MethodInfo
			thisType = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityGroup))
			method = thisType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If method Is Nothing Then
				' This is the fallback used when the concrete item type has no PropertyDescriptors
				' method. It uses the standard component-model description of the type's
				' properties.
				collection = TypeDescriptor.GetProperties(thisType)
			Else
				collection = CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
			Return collection
		End Function
	End Class
End Namespace
