Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Imports TIMSS.Enumerations
Imports TIMSS.Shared

Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Generated collection wrapper for FundRaisingMovesPlanTemplate
''' </summary>
<Serializable(),
DescriptionAttribute("FundRaisingMovesPlanTemplates"),
BindableAttribute(True),
ListBindableAttribute(True)>
Public Class FundRaisingMovesPlanTemplates
	Inherits BusinessObjectCollection
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New( _
				ByVal UserId As String, _
				ByVal OrgId As String, _
				ByVal OrgUnitId As String _
	)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	Public Sub New( _
				ByVal Name As String, _
				ByVal ParentObject As BusinessObject _
	)
		MyBase.New(Name, ParentObject)
	End Sub
	
	Public Sub New( _
				ByVal info As SerializationInfo, _
				ByVal context As StreamingContext _
	)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' One logger is shared by all instances of this class.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' Overrides business collection initialization function
	''' </summary>
	''' <remarks>For internal and infrastructure use only.</remarks>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' A non-empty Name, such as one passed to the (Name, ParentObject) constructor, is kept;
		' only an empty one gets the class default.
		If Name.Length = 0 Then
			Name = "FundRaisingMovesPlanTemplates"
		End If
		MilerelNamespace = NamespaceEnum.FundRaisingInfo
		_List = GetType(FundRaisingMovesPlanTemplates)
		' The list and item types used at run time come from App.GetAPITypeForInterface, so they
		' can differ from the types declared here.
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(FundRaisingMovesPlanTemplate)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	
	''' <summary>
	''' Default item property of the collection
	''' </summary>
	Default Public Overloads ReadOnly Property Item( ByVal nIndex As Integer) As FundRaisingMovesPlanTemplate
		Get
			' An index outside 0 to Count - 1 returns Nothing instead of throwing, so callers must
			' check the result before using it.
			If ((nIndex >= 0) _
						And (nIndex < MyBase.Count)) Then
				Return CType(MyBase.Item(nIndex),FundRaisingMovesPlanTemplate)
			Else
				Return Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' Find a single item given a match predicate.  
	''' See MSDN documentation for System.Predicate(Of BusinessObject) for examples of match predicates.
	''' http://msdn.microsoft.com/en-us/library/bfcke1bz(v=vs.80).aspx
	''' </summary>
	''' <param name="Match">Predicate which defines the search criteria. </param>
	''' <returns>The first item which matches the predicate.</returns>
	Public Function Find(ByVal Match As Predicate(Of FundRaisingMovesPlanTemplate)) As FundRaisingMovesPlanTemplate
		_logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of FundRaisingMovesPlanTemplate))")
		If (Match Is Nothing) Then 
			Throw New ArgumentNullException("Match")
		End If
		' The search runs over Expand(), the collection filtered by the most recently set filter,
		' so items outside that filter are never matched; only the first match is returned.
		Dim result as BusinessObject =Me.Expand().FirstOrDefault(Function(obj) Match(CType(obj,FundRaisingMovesPlanTemplate)))
		If result is nothing Then
			Return Nothing
		Else
			Return CType(result, FundRaisingMovesPlanTemplate)
		End If
	End Function
	
	''' <summary>
	''' Returns all items matching the given predicate.  
	''' See MSDN documentation for System.Predicate(Of BusinessObject) for examples of match predicates.
	''' http://msdn.microsoft.com/en-us/library/bfcke1bz(v=vs.80).aspx
	''' </summary>
	''' <param name="Match">The predicate which defines the search criteria.</param>
	''' <returns>The list of all matching records.</returns>
	Public Function FindAll( ByVal Match As Predicate(Of FundRaisingMovesPlanTemplate)) As List(Of FundRaisingMovesPlanTemplate)
		_logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of FundRaisingMovesPlanTemplate))")
		If (Match is Nothing) Then 
			Throw New ArgumentNullException("Match")
		End If
		' The result is a new list, so adding to or removing from it leaves this collection
		' unchanged; it is empty, not Nothing, when nothing matches.
		Return Me.Expand().Select(Function(obj) CType(obj, FundRaisingMovesPlanTemplate)).Where(Function(obj) Match(obj)).ToList()
	End Function
 
	''' <summary>
	''' Returns a collection filtered by the most recently set filter.
	''' </summary>
	''' <returns>The filtered collection of items.</returns>
	Public Shadows Function Expand() As FundRaisingMovesPlanTemplates
		_logger.Debug(BusinessContext,"Executing Expand()")
		' Shadows hides the base method rather than overriding it, so a call through a
		' BusinessObjectCollection reference runs the base version and returns the base type.
		Return CType(MyBase.Expand(),FundRaisingMovesPlanTemplates)
	End Function
 
	''' <summary>
	''' Returns a collection filtered by the given filter criteria.
	''' </summary>
	''' <param name="newFilter">The filter used to return the requested record instance. </param>
	''' <returns>The filtered collection of items.</returns>
	Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingMovesPlanTemplates
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter),FundRaisingMovesPlanTemplates)
	End Function
	
	''' <summary>
	''' Populates this collection given a filtering criteria.
	''' </summary>
	''' <param name="newFilter">The filter to apply.</param>
	''' <param name="append">True/False flag on whether to append to the collection (true) or clear the collection before populating (false).</param>
	''' <returns>The collection of populated items</returns>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingMovesPlanTemplates
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' With append False the collection is cleared before the filtered items are loaded.
		Return CType(MyBase.Expand(newFilter, append),FundRaisingMovesPlanTemplates)
	End Function
 
	''' <summary>
	''' Populate this collection given the specified parameters.
	''' </summary>
	''' <param name="FundRaisingMovesPlanTemplateId">Parameter is of type numeric and is Required.</param> 
	Public Overridable Overloads Sub Fill( ByVal FundRaisingMovesPlanTemplateId As Decimal)
		_logger.Debug(BusinessContext,"Executing Fill(ByVal FundRaisingMovesPlanTemplateId As Decimal)")
		' Clearing first keeps earlier criteria from narrowing the id lookup to a smaller or empty
		' set.
		Filter.Reset()
		' The key name must match the Name of the id property in InitializeSchema. Ids are whole
		' numbers in the schema range, so 1234D is sent as "1234".
		Filter.Add("FundRaisingMovesPlanTemplateId", CStr(FundRaisingMovesPlanTemplateId))
		' Loads using the filter just built.
		Me.Fill()
	End Sub
	
	''' <summary>
	''' Add an existing FundRaisingMovesPlanTemplate object to the collection.  This does not persist an object.
	''' </summary>
	''' <param name="Item">The FundRaisingMovesPlanTemplate instance to add to the collection.</param>
	''' <returns>Index of the added object</returns>
	Public Overridable Function Add( ByVal Item As FundRaisingMovesPlanTemplate) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTemplate)")
		MyBase.Add(Item)
		' The returned index assumes the item went to the end; with 3 items before the call, this
		' returns 3.
		Return MyBase.Count - 1
	End Function
 
	''' <summary>
	''' Create and add a new FundRaisingMovesPlanTemplate object to the collection.  This does not persist the object.
	''' </summary>
	''' <returns>The newly created FundRaisingMovesPlanTemplate instance.</returns>
	Public Overridable Function Add() As FundRaisingMovesPlanTemplate
		_logger.Debug(BusinessContext,"Executing Add()")
		' The cast holds only while the item type resolved in InitializeClass is a
		' FundRaisingMovesPlanTemplate.
		Return CType(MyBase.Add(),FundRaisingMovesPlanTemplate)
	End Function
	
	''' <summary>
	''' Remove the specified FundRaisingMovesPlanTemplate object from the collection.  This does not persist the change.
	''' </summary>
	''' <param name="Item">The instance of the FundRaisingMovesPlanTemplate object to be removed.</param>
	Public Overridable Sub Remove( ByVal Item As FundRaisingMovesPlanTemplate)
		_logger.Debug(BusinessContext,"Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanTemplate)")
		' The item leaves only this in-memory collection; the stored row is untouched until the
		' change is persisted.
		MyBase.Remove(Item)
	End Sub
 
	''' <summary>
	''' When no full name is given, the schema name comes from _List, which InitializeClass sets.
	''' </summary>
	Protected Overrides Sub InitializeSchema( Optional strFullName As String = "", Optional strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim sch As Schema = New Schema()

		If Not String.IsNullOrEmpty(strFullName) Then
			sch.Name = strFullName
		Else
			sch.Name = _List.FullName
		End If

		If Not String.IsNullOrEmpty(strItemCaption) Then
			sch.ItemCaption = strItemCaption
		Else
			sch.ItemCaption = "Fund Raising Moves Plan Template"
		End If

		' Every property below maps to a column of this table.
		sch.TableName = "FND_MOVES_PLAN_TEMPLATE"

		sch.UsePrimarySearchGroup = True
		sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		Dim ActiveFlagPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
		With ActiveFlagPropertyInfo
			.Name = "ActiveFlag"
			.ColumnName = "ACTIVE_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Active"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
		End With
		sch.Add(ActiveFlagPropertyInfo)
 
		Dim AddedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With AddedByPropertyInfo
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		sch.Add(AddedByPropertyInfo)
 
		Dim AddedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
		With AddedOnPropertyInfo
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		sch.Add(AddedOnPropertyInfo)
 
		Dim CampaignPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With CampaignPropertyInfo
			.Name = "Campaign"
			.ColumnName = "CAMPAIGN"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Campaign"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CAMPAIGN_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
		End With
		sch.Add(CampaignPropertyInfo)
 
		Dim ChangedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With ChangedByPropertyInfo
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
		End With
		sch.Add(ChangedByPropertyInfo)
 
		Dim ChangedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
		With ChangedOnPropertyInfo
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
		sch.Add(ChangedOnPropertyInfo)
 
		Dim ConcurrencyIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
		With ConcurrencyIdPropertyInfo
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			' Twelve digits either way, which fits easily in Int64.
			.MinValue = -999999999999
			.MaxValue = 999999999999
		End With
		sch.Add(ConcurrencyIdPropertyInfo)
 
		Dim FundPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With FundPropertyInfo
			.Name = "Fund"
			.ColumnName = "FUND"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fund"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "FUND_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
		End With
		sch.Add(FundPropertyInfo)
 
		' This is the only key column (KeyPosition 1). It is numbered before insert and read-only
		' on update, so a stored template keeps its id.
		Dim FundRaisingMovesPlanTemplateIdPropertyInfo As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
		With FundRaisingMovesPlanTemplateIdPropertyInfo
			.Name = "FundRaisingMovesPlanTemplateId"
			.ColumnName = "FND_MOVES_PLAN_TEMPLATE_ID"
			.Type = GetType(System.Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Plan Template Id"
			.IsAutoNumbered = True
			.IsValueType = True
			.IsRequired = True
			' Prevents changing the id of a template that has already been saved.
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = True
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0D
			.MaxValue = 999999999999D
		End With
		sch.Add(FundRaisingMovesPlanTemplateIdPropertyInfo)
 
		Dim MovesPlanTypePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With MovesPlanTypePropertyInfo
			.Name = "MovesPlanType"
			.ColumnName = "MOVES_PLAN_TYPE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Moves Plan Type"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
		End With
		sch.Add(MovesPlanTypePropertyInfo)
 
		Dim MovesPlanTypeTemplateNamePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With MovesPlanTypeTemplateNamePropertyInfo
			.Name = "MovesPlanTypeTemplateName"
			.ColumnName = "MOVES_PLAN_TYPE_TEMPLATE_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Template Name"
			.IsValueType = True
			' Template name is the only field here offered to advanced search.
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "MEDIUM_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 50
		End With
		sch.Add(MovesPlanTypeTemplateNamePropertyInfo)
 
		Dim OrganizationIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With OrganizationIdPropertyInfo
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			' Organization and organization unit both use the ORG type and hold at most 8
			' characters.
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
		End With
		sch.Add(OrganizationIdPropertyInfo)
 
		Dim OrganizationUnitIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
		With OrganizationUnitIdPropertyInfo
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
		End With
		sch.Add(OrganizationUnitIdPropertyInfo)
 
		' The schema is registered only after every property has been added.
		Schemas.Add(sch)
		_logger.Debug("Exiting InitializeSchema")
	End Sub
	
	''' <summary>
	''' Returns collection of custom attributes, one per property
	''' </summary>
	Public Shared Function PropertyDescriptors( ) As System.ComponentModel.PropertyDescriptorCollection
		Dim t As System.Type = App.GetAPITypeForInterface(GetType(FundRaisingMovesPlanTemplate))
		' The lookup is for a public static method, including one inherited from a base class, on
		' the resolved item type rather than the interface.
		Dim descriptorsMethod As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		If descriptorsMethod Is Nothing Then
			' With no such method, the standard component-model properties of the item type are
			' used.
			Return TypeDescriptor.GetProperties(t)
		Else
			' The method is called with no instance and no arguments, so it must be static and
			' take no parameters.
			Return CType(descriptorsMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function
 
End Class

End Namespace
