#Region "Comments"
'<fileinfo>
'	<summary>
'		Contains a collection of bo.PersonaSecurityApplication objects.
'	</summary>
'	<objects>
'		<object name="PersonaSecurityApplication"></object>
'		<object name="Column"></object>
'	</objects>
'</fileinfo>
#End Region

#Region "Imports directives"
Option Strict Off


Imports System
Imports System.Collections.Generic
Imports System.Data.SqlTypes

Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports System.Data
Imports Microsoft.VisualBasic

Imports TIMSS.Enumerations

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core


#End Region



Namespace PersonaSecurityInfo


''' <summary>
''' Typed collection of PersonaSecurityApplication business objects on top of
''' BusinessObjectCollection, with each member casting to or from the base BusinessObject type.
''' InitializeClass records the list and item types, and InitializeSchema maps the item's properties
''' onto columns of the PSM_APPLICATION table. Fill(Application) clears the shared Filter, adds one
''' criterion and runs the base query. Find and FindAll apply a predicate to the collection returned
''' by Expand(). The typed Add, Remove and indexer wrap the base members and cast to
''' PersonaSecurityApplication.
''' </summary>
<Serializable()> 
<System.ComponentModel.Description("PersonaSecurityApplications")> 
<ComponentModel.Bindable(True)> 
<ComponentModel.ListBindable(True)> _
Public Class PersonaSecurityApplications
	Inherits BusinessObjectCollection

#Region "Class Variables"
	
	''' <summary>
	''' One shared logger serves every instance; it is used only for debug tracing of entry into
	''' methods.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
#End Region


#Region "Init Functions"
	
	''' <summary>
	''' Adds no setup of its own; the implicit MyBase.New() call does all construction.
	''' </summary>
	Public Sub New()
	End Sub


	Public Sub New( _
		ByVal UserId As String,
		ByVal OrgId As String,
		ByVal OrgUnitId As String)

		' Passes the user, organization and organization unit context through to the base
		' collection unchanged.
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		' Used for a collection that belongs to a parent object; the name and parent go straight
		' to the base.
		MyBase.New(Name, ParentObject)
	End Sub

	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		' Serialization constructor, which goes with the Serializable attribute; all stored state
		' is restored by the base.
		MyBase.New(info, context)
	End Sub

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
	
		' Keeps a name that is already set; only an empty name is replaced by the class name.
		If Me.Name.Length = 0 Then Me.Name = "PersonaSecurityApplications"
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
 	
	 	' InitializeSchema falls back to _List.FullName when it is given no name, so _List must be
	 	' set before the schema is built.
	 	_List = GetType(PersonaSecurityApplications)
		' The concrete API type is resolved from the interface type through App, so _ListType and
		' _ItemType can differ from _List and _Item.
		_ListType = App.GetAPITypeForInterface(_List)

		_Item = GetType(PersonaSecurityApplication)
		_ItemType = App.GetAPITypeForInterface(_Item)
		
		_logger.Debug("Exiting InitializeClass()")

	End Sub

#End Region


#Region "Public Properties"

	''' <summary>
	''' An index outside 0 to Count - 1 returns Nothing instead of throwing. For example, with Count
	''' = 3, both index 3 and index -1 return Nothing.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityApplication
		Get
			If nIndex >= 0 And nIndex < Me.Count Then
				' DirectCast throws InvalidCastException if the stored element is not a
				' PersonaSecurityApplication.
				Return DirectCast(MyBase.Item(nIndex),PersonaSecurityApplication)
			Else
				Return Nothing
			End If
		End Get
	End Property

#End Region


#Region "Custom Methods"

	Public Overloads Function Find(Match As Predicate(Of PersonaSecurityApplication)) As PersonaSecurityApplication
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityApplication))")
		' A null predicate is rejected before Expand() is called, so no expansion takes place.
		If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
		' The search runs over the collection returned by Expand(), not over Me directly.
		Dim filtered As PersonaSecurityApplications = Expand()
		' FirstOrDefault stops at the first element that matches and returns Nothing when no
		' element matches.
		Return filtered.Select(Function(obj) DirectCast(obj, PersonaSecurityApplication)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function

	Public Overloads Function FindAll(Match As Predicate(Of PersonaSecurityApplication)) As List(Of PersonaSecurityApplication)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityApplication))")
		' As in Find, a null predicate throws before any expansion.
		If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
		Dim filtered As PersonaSecurityApplications = Expand()
		' ToList builds a new list each call, and it is empty when nothing matches. Adding to or
		' removing from that list leaves this collection unchanged.
		Return filtered.Select(Function(obj) DirectCast(obj, PersonaSecurityApplication)).Where(Function(obj) Match(obj)).ToList()
	End Function

	Public Overloads Function Expand() As PersonaSecurityApplications
		_logger.Debug(BusinessContext, "Executing Expand()")
		' Narrows the base result to this type; DirectCast throws if the base returns a different
		' collection type.
		Return DirectCast(MyBase.Expand(), PersonaSecurityApplications)
	End Function

	Public Overloads Function Expand(newFilter As Filter) As PersonaSecurityApplications
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		' The filter goes to the base Expand unchanged, and only the result is cast.
		Return DirectCast(MyBase.Expand(newFilter), PersonaSecurityApplications)
	End Function

	Public Overloads Function Expand(newFilter As Filter, append As Boolean) As PersonaSecurityApplications
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' The append flag is passed through as given; its effect is decided entirely by the base
		' Expand.
		Return DirectCast(MyBase.Expand(newFilter, append), PersonaSecurityApplications)
	End Function


    ''' <summary>
    ''' Query the PersonaSecurityApplication table based on Application.
    ''' </summary>
    ''' <param name="Application">Maximum size is 12.</param>
    ''' <remarks>Retrieve a collection of type bo.PersonaSecurityApplications based on Application</remarks>
	Public Overridable Overloads Sub Fill( _
		ByVal Application As String)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String)")
		' The reset must come first, or criteria left from an earlier Fill or Filter.Add would be
		' combined with the new Application value.
		Filter.Reset()
		' "Application" is the property name from the schema; it maps to the APPLICATION key
		' column, which is limited to 12 characters.
		Filter.Add("Application", Application)
		' The parameterless Fill runs the query using the Filter just built.
		Fill()
	End Sub

#End Region


#Region "Collection Methods"

	''' <summary>
	''' Add the passed objects (type bo.PersonaSecurityApplication) to collection.
	''' </summary>
	Public Overridable Shadows Function Add(Byval Item as PersonaSecurityApplication) As Integer
		' The returned index is Count - 1, read after the add. For example, adding a third item to
		' a collection of two returns 2.
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityApplication)")
		MyBase.Add(DirectCast(Item,BusinessObject))
		Return Me.Count - 1
	End Function

	''' <summary>
	''' Add a new (base type) object to the collection.
	''' </summary>
	Public Overridable Shadows Function Add() As PersonaSecurityApplication
		_logger.Debug(BusinessContext, "Executing Add()")
		' The base creates and adds the new object, and this overload only casts it to the typed
		' item.
		Return DirectCast(MyBase.Add(),PersonaSecurityApplication)
	End Function

	''' <summary>
	''' Remove the passed object fro the collection.
	''' </summary>
	Public Overridable Shadows Sub Remove(ByVal Item As PersonaSecurityApplication)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityApplication)")
		' The item is widened to BusinessObject so that the base Remove is called rather than this
		' shadowing member.
		MyBase.Remove(DirectCast(Item,BusinessObject))
	End Sub

#End Region


#Region "Schema"

	''' <summary>
	''' Initialize the schema of the PSM_APPLICATION table.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		' Builds one Schema describing the table and each mapped column, then registers it in
		' Schemas. Non-empty arguments override the schema name and item caption.
		_logger.Debug("Entering InitializeSchema")

		Dim newSchema As New Schema()
		' A Nothing or empty argument falls back to the list type's full name.
		If Not String.IsNullOrEmpty(strFullName) Then
			newSchema.Name = strFullName
		Else
			newSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			newSchema.ItemCaption = strItemCaption
		Else
			newSchema.ItemCaption = "Persona Security Application"
		End If
		' Marks the schema as a direct table mapping rather than another kind of database object.
		newSchema.TableName = "PSM_APPLICATION"
		newSchema.UsePrimarySearchGroup = True
		newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


		Dim applicationInfo As New StringValuePropertyInfo
		With applicationInfo
			.Name = "Application"
			.ColumnName = "APPLICATION"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Application"
			.IsValueType = True
			' Application is the only property given a KeyPosition, so it is the sole key column;
			' Fill filters on this same column.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "APPLICATION_CODE_MEDIUM"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' This 12-character limit matches the one documented on Fill.
			.MaxLength = 12
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		newSchema.Add(applicationInfo)


		Dim applicationDescriptionInfo As New StringValuePropertyInfo
		With applicationDescriptionInfo
			.Name = "ApplicationDescription"
			.ColumnName = "APPLICATION_DESCR"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Application Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 255
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		newSchema.Add(applicationDescriptionInfo)


		Dim activeFlagInfo As New BooleanValuePropertyInfo
		With activeFlagInfo
			.Name = "ActiveFlag"
			.ColumnName = "ACTIVE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Active Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			' New rows start active unless the value is changed.
			.DefaultValue = True
		End With
		newSchema.Add(activeFlagInfo)


		Dim addedByInfo As New StringValuePropertyInfo
		With addedByInfo
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		newSchema.Add(addedByInfo)


		Dim addedOnInfo As New DateValuePropertyInfo
		With addedOnInfo
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' The default is evaluated once, when the schema is built. It is the server date at
			' that moment with the time part removed, not the date of each later insert.
			.DefaultValue = App.ServerDateTime.Date
		End With
		newSchema.Add(addedOnInfo)


		Dim changedByInfo As New StringValuePropertyInfo
		With changedByInfo
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		newSchema.Add(changedByInfo)


		Dim changedOnInfo As New DateValuePropertyInfo
		With changedOnInfo
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			' Unlike AddedOn, ChangedOn has no default value.
			.AccessModifier = AccessModifiers.Public
		End With
		newSchema.Add(changedOnInfo)


		Dim concurrencyIdInfo As New LongValuePropertyInfo
		With concurrencyIdInfo
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			' The range 0 to 999999999999 allows at most 12 digits, and new objects start at 0.
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		newSchema.Add(concurrencyIdInfo)


		Dim standaloneFlagInfo As New BooleanValuePropertyInfo
		With standaloneFlagInfo
			.Name = "StandaloneFlag"
			.ColumnName = "STANDALONE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Standalone Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			' StandaloneFlag and ActiveFlag default to True; every other flag in this schema
			' defaults to False.
			.DefaultValue = True
		End With
		newSchema.Add(standaloneFlagInfo)


		Dim overrideSecurityFlagInfo As New BooleanValuePropertyInfo
		With overrideSecurityFlagInfo
			.Name = "OverrideSecurityFlag"
			.ColumnName = "OVERRIDE_SECURITY_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Override Security Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		newSchema.Add(overrideSecurityFlagInfo)


		Dim administrativeFlagInfo As New BooleanValuePropertyInfo
		With administrativeFlagInfo
			.Name = "AdministrativeFlag"
			.ColumnName = "ADMINISTRATIVE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Administrative Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		newSchema.Add(administrativeFlagInfo)


		Dim enforceSegmentationInfo As New BooleanValuePropertyInfo
		With enforceSegmentationInfo
			.Name = "EnforceSegmentation"
			.ColumnName = "ENFORCE_SEGMENTATION"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Enforce Segmentation"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		newSchema.Add(enforceSegmentationInfo)


		Dim advanceSearchFlagInfo As New BooleanValuePropertyInfo
		With advanceSearchFlagInfo
			.Name = "AdvanceSearchFlag"
			.ColumnName = "ADVANCE_SEARCH_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Advance Search Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		newSchema.Add(advanceSearchFlagInfo)


		Dim allowUserViewFlagInfo As New BooleanValuePropertyInfo
		With allowUserViewFlagInfo
			.Name = "AllowUserViewFlag"
			.ColumnName = "ALLOW_USER_VIEW_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Allow User View Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = False
		End With
		newSchema.Add(allowUserViewFlagInfo)


		Dim applicationTypeCodeInfo As New CodePropertyInfo
		With applicationTypeCodeInfo
			' This code property is tied to a class lookup named ApplicationTypeCodeLookup, and
			' unlike the string columns it has no length limits.
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ClassLookup
			.LookupName = "ApplicationTypeCodeLookup"
			.Name = "ApplicationTypeCode"
			.ColumnName = "APPLICATION_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Application Type Code"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
		End With
		newSchema.Add(applicationTypeCodeInfo)


		' The column definitions become visible through Schemas only after this Add.
		Schemas.Add(newSchema)

		_logger.Debug("Exiting InitializeSchema")
	End Sub


	''' <summary>
	''' Returns the item type's property descriptors. It uses the type's own public static
	''' PropertyDescriptors method when one exists, including an inherited one because of
	''' FlattenHierarchy. Otherwise it falls back to the descriptors TypeDescriptor finds by
	''' reflection.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		' The lookup runs on the concrete API type resolved from the interface, not on the
		' PersonaSecurityApplication interface itself.
		Dim boType As Type = App.GetAPITypeForInterface(GetType(PersonaSecurityApplication))

		Dim boMethod As System.Reflection.MethodInfo = boType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		If boMethod Is Nothing Then
			Return ComponentModel.TypeDescriptor.GetProperties(boType)
		Else
			' Both Invoke arguments are Nothing because the method is static and is called without
			' arguments. The result is cast, so a different return type throws.
			Return DirectCast(boMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

#End Region

End Class
End Namespace
