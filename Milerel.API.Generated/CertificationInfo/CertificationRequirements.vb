' Holds certification requirement records stored in the CRT_REQUIREMENT table as a typed
' collection over BusinessObjectCollection, adding casts, predicate searches and a keyed Fill.
' InitializeClass records the list and item types and resolves their concrete API types through
' [Global].App. InitializeSchema then describes every column, including a four-part key, length
' and value limits, defaults and the lookup behind CertificationCode. Fill(...) rebuilds the
' shared Filter from those four key values before loading. Find and FindAll apply a caller's
' predicate to whatever Expand() returns. PropertyDescriptors resolves the item's API type the
' same way and asks it for its descriptors.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.API.Generated.Common
Imports Milerel.Logging
Imports Milerel.Common.Core
Namespace CertificationInfo
<SerializableAttribute(), Description("CertificationRequirements"), ComponentModel.Bindable(true), ComponentModel.ListBindable(true)> Public Class CertificationRequirements
	Inherits BusinessObjectCollection
	
	''' <summary>
	''' One logger shared by every instance of this collection.
	''' </summary>
	Shared Private ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
	''' <summary>
	''' Builds an empty collection with no user, organization or parent context.
	''' </summary>
	Public Sub New()
	End Sub
	
	''' <summary>
	''' Carries the calling user and organization context into the base collection.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	''' <summary>
	''' Creates the collection as a named child of ParentObject.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' Serialization constructor; hands the stored state to the base class to rebuild.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.new(info, context)
	End Sub
	
	''' <summary>
	''' The default name is applied only when Name is empty, so a name already given, such as
	''' through the (Name, ParentObject) constructor, is kept.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		If (Me.Name.Length = 0) Then
			Me.Name = "CertificationRequirements"
		End If
		
		Me.MilerelNamespace = NamespaceEnum.CertificationInfo
		
		' InitializeSchema falls back to _List.FullName for the schema name, so _List must be set
		' before the schema is built.
		_List = GetType(CertificationRequirements)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(CertificationRequirement)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	
	''' <summary>
	''' An out-of-range index returns Nothing instead of throwing; with Count = 3, indexes 0 to 2
	''' return items while -1 or 3 return Nothing.
	''' </summary>
	Public Overloads Default ReadOnly Property Item(ByVal nIndex As Integer) As CertificationRequirement
		Get
			If (nIndex >= 0 And nIndex < Me.Count) Then
				Return DirectCast(MyBase.Item(nIndex),CertificationRequirement)
			Else
				Return Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' Looks through the collection returned by Expand(), casts each element to
	''' CertificationRequirement and returns the first one the predicate accepts, or Nothing when
	''' none match; a null predicate throws only after the debug line is logged.
	''' </summary>
	Public Overloads Function Find(ByVal Match As System.Predicate(Of CertificationRequirement)) As CertificationRequirement
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CertificationRequirement))")
		
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		
		Return (
			From 
					obj In Expand() 
				Select 
					req = DirectCast(obj,CertificationRequirement)
				Where 
					Match(req)).FirstOrDefault
		
	End Function
	
	''' <summary>
	''' Same search as Find, but every match is collected into a new List, which is empty rather
	''' than Nothing when nothing matches.
	''' </summary>
	Public Overloads Function FindAll(ByVal Match As System.Predicate(Of CertificationRequirement)) As List(Of CertificationRequirement)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationRequirement))")
		
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		
		Return (
			From 
					obj In Expand() 
				Select 
					req = DirectCast(obj,CertificationRequirement)
				Where 
					Match(req)).ToList()
	End Function
	
	''' <summary>
	''' Each Expand overload only logs, delegates to the base and casts the result back to this
	''' collection type; the cast throws if the base returns another type.
	''' </summary>
	Public Overloads Function Expand() As CertificationRequirements
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		
		Return DirectCast(MyBase.Expand,CertificationRequirements)
	End Function
	
	Public Overloads Function Expand(ByVal newFilter As Filter) As CertificationRequirements
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		
		Return DirectCast(MyBase.Expand(newFilter),CertificationRequirements)
	End Function
	
	''' <summary>
	''' The append flag is passed to the base unchanged; what it appends to is decided there.
	''' </summary>
	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CertificationRequirements
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		
		Return DirectCast(MyBase.Expand(newFilter, append),CertificationRequirements)
	End Function
	
	''' <summary>
	''' Loads the rows matching one full key; the four values are the schema's key positions 1 to 4
	''' (organization, unit, certification code, requirement).
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CertificationCode As String, ByVal RequirementId As String)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal RequirementId As String)")
		
		' Reset clears conditions left by earlier calls, so they cannot narrow this load.
		Me.Filter.Reset
		Me.Filter.Add("OrganizationId", OrganizationId)
		Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
		Me.Filter.Add("CertificationCode", CertificationCode)
		Me.Filter.Add("RequirementId", RequirementId)
		Me.Fill
	End Sub
	
	''' <summary>
	''' Returns the new item's index as Count - 1, treating it as the last element; adding to a
	''' collection of 2 items returns 2.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As CertificationRequirement) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationRequirement)")
		
		MyBase.Add(Item)
		Return Me.Count - 1
	End Function
	
	''' <summary>
	''' The base creates and adds the item; this overload only types it.
	''' </summary>
	Public Overridable Overloads Function Add() As CertificationRequirement
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		
		Return DirectCast(MyBase.Add,CertificationRequirement)
	End Function
	
	Public Overridable Overloads Sub Remove(ByVal Item As CertificationRequirement)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationRequirement)")
		
		MyBase.Remove(Item)
	End Sub
	
	''' <summary>
	''' A non-empty strFullName or strItemCaption overrides the defaults; empty or omitted arguments
	''' fall back to _List.FullName and "Certification Requirement".
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim s As Schema
		s = New Schema
		If (Not String.IsNullOrEmpty(strFullName)) Then
			s.Name = strFullName
		Else
			s.Name = _List.FullName
		End If
		
		If (Not String.IsNullOrEmpty(strItemCaption)) Then
			s.ItemCaption = strItemCaption
		Else
			s.ItemCaption = "Certification Requirement"
		End If
		
		s.TableName = "CRT_REQUIREMENT"
		s.UsePrimarySearchGroup = true
		s.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		Dim OrganizationIdPropertyInfo As StringValuePropertyInfo
		OrganizationIdPropertyInfo = New StringValuePropertyInfo
		With OrganizationIdPropertyInfo
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = true
			' The key is composite: OrganizationId 1, OrganizationUnitId 2, CertificationCode 3
			' and RequirementId 4; no other column sets KeyPosition.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			' Both organization columns allow 0 to 8000 characters, so an empty string passes the
			' length rule.
			.MaxLength = 8000
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		s.PropertyInfos.Add(OrganizationIdPropertyInfo)
		
		Dim OrganizationUnitIdPropertyInfo As StringValuePropertyInfo
		OrganizationUnitIdPropertyInfo = New StringValuePropertyInfo
		With OrganizationUnitIdPropertyInfo
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = true
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 8000
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		s.PropertyInfos.Add(OrganizationUnitIdPropertyInfo)
		
		Dim RequirementIdPropertyInfo As StringValuePropertyInfo
		RequirementIdPropertyInfo = New StringValuePropertyInfo
		With RequirementIdPropertyInfo
			.Name = "RequirementId"
			.ColumnName = "REQUIREMENT_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Requirement Id"
			.IsValueType = true
			' RequirementId is the last key part and, unlike the organization columns, is capped
			' at 24 characters.
			.KeyPosition = 4
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 24
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		s.PropertyInfos.Add(RequirementIdPropertyInfo)
		
		' NthWithinOption starts at 1 on new records and accepts 0 through 99999.
		Dim NthWithinOptionPropertyInfo As IntegerValuePropertyInfo
		NthWithinOptionPropertyInfo = New IntegerValuePropertyInfo
		With NthWithinOptionPropertyInfo
			.Name = "NthWithinOption"
			.ColumnName = "NTH_WITHIN_OPTION"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Nth Within Option"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "COUNT_SMALL"
			.AccessModifier = AccessModifiers.Private
			.DefaultValue = 1
			.MinValue = 0
			.MaxValue = 99999
		End With
		s.PropertyInfos.Add(NthWithinOptionPropertyInfo)
		
		' Description and LongDescription share the same 255-character limit and type reference.
		Dim DescriptionPropertyInfo As StringValuePropertyInfo
		DescriptionPropertyInfo = New StringValuePropertyInfo
		With DescriptionPropertyInfo
			.Name = "Description"
			.ColumnName = "DESCRIPTION"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Description"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 255
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		s.PropertyInfos.Add(DescriptionPropertyInfo)
		
		Dim SortOrderPropertyInfo As DecimalValuePropertyInfo
		SortOrderPropertyInfo = New DecimalValuePropertyInfo
		With SortOrderPropertyInfo
			.Name = "SortOrder"
			.ColumnName = "SORT_ORDER"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sort Order"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Private
			' SortOrder accepts any decimal of up to 18 digits either side of zero, e.g.
			' 999999999999999999 but not 1000000000000000000.
			.MinValue = -999999999999999999D
			.MaxValue = 999999999999999999D
		End With
		s.PropertyInfos.Add(SortOrderPropertyInfo)
		
		Dim AddedByPropertyInfo As StringValuePropertyInfo
		AddedByPropertyInfo = New StringValuePropertyInfo
		With AddedByPropertyInfo
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		s.PropertyInfos.Add(AddedByPropertyInfo)
		
		' AddedBy/AddedOn and ChangedBy/ChangedOn map to the ADDOPER/ADDDATE and MODOPER/MODDATE
		' columns.
		Dim AddedOnPropertyInfo As DateValuePropertyInfo
		AddedOnPropertyInfo = New DateValuePropertyInfo
		With AddedOnPropertyInfo
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
			' The default is read once, when this schema is built, and uses only the date part of
			' the server time, so records created later get that same day rather than their own
			' creation date.
			.DefaultValue = [Global].App.ServerDateTime.Date
		End With
		s.PropertyInfos.Add(AddedOnPropertyInfo)
		
		Dim ChangedByPropertyInfo As StringValuePropertyInfo
		ChangedByPropertyInfo = New StringValuePropertyInfo
		With ChangedByPropertyInfo
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		s.PropertyInfos.Add(ChangedByPropertyInfo)
		
		' ChangedOn, ValidFromDate and ValidToDate have no default value.
		Dim ChangedOnPropertyInfo As DateValuePropertyInfo
		ChangedOnPropertyInfo = New DateValuePropertyInfo
		With ChangedOnPropertyInfo
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
		s.PropertyInfos.Add(ChangedOnPropertyInfo)
		
		' ConcurrencyId starts at 0 and is limited to 0 through 999999999999.
		Dim ConcurrencyIdPropertyInfo As LongValuePropertyInfo
		ConcurrencyIdPropertyInfo = New LongValuePropertyInfo
		With ConcurrencyIdPropertyInfo
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Private
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		s.PropertyInfos.Add(ConcurrencyIdPropertyInfo)
		
		Dim LongDescriptionPropertyInfo As StringValuePropertyInfo
		LongDescriptionPropertyInfo = New StringValuePropertyInfo
		With LongDescriptionPropertyInfo
			.Name = "LongDescription"
			.ColumnName = "LONG_DESCRIPTION"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Long Description"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 255
			.Capitalization = CapitalizationRuleEnum.NoChange
		End With
		s.PropertyInfos.Add(LongDescriptionPropertyInfo)
		
		Dim ValidFromDatePropertyInfo As DateValuePropertyInfo
		ValidFromDatePropertyInfo = New DateValuePropertyInfo
		With ValidFromDatePropertyInfo
			.Name = "ValidFromDate"
			.ColumnName = "VALID_FROM_DATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Valid From Date"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
		s.PropertyInfos.Add(ValidFromDatePropertyInfo)
		
		Dim ValidToDatePropertyInfo As DateValuePropertyInfo
		ValidToDatePropertyInfo = New DateValuePropertyInfo
		With ValidToDatePropertyInfo
			.Name = "ValidToDate"
			.ColumnName = "VALID_TO_DATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Valid To Date"
			.IsValueType = true
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
		s.PropertyInfos.Add(ValidToDatePropertyInfo)
		
		' CertificationCode is the third key part and a code property, resolved through
		' AppCodeLookup with Subsystem "CRT" and Type "CERTIFICATION".
		Dim CertificationCodePropertyInfo As CodePropertyInfo
		CertificationCodePropertyInfo = New CodePropertyInfo
		With CertificationCodePropertyInfo
			.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "CertificationCode"
			.ColumnName = "CERTIFICATION_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Certification Code"
			.IsValueType = true
			.KeyPosition = 3
			.Unicode = false
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","CRT",false))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Type","CERTIFICATION",false))
		End With
		s.PropertyInfos.Add(CertificationCodePropertyInfo)
		
		' The finished schema is appended to the collection's Schemas.
		Me.Schemas.Add(s)
		_logger.Debug("Exiting InitializeSchema")
	End Sub
	
	''' <summary>
	''' Looks for a public static PropertyDescriptors method on the item's API type, including
	''' inherited ones through FlattenHierarchy, and invokes it with no instance and no arguments;
	''' when none exists it falls back to TypeDescriptor.GetProperties for that type. More than one
	''' public static overload of that name would make GetMethod throw AmbiguousMatchException.
	''' </summary>
	Shared Public Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim mi As System.Reflection.MethodInfo
		Dim apiType As Type
		apiType = [Global].App.GetAPITypeForInterface(GetType(CertificationRequirement))
		mi = apiType.GetMethod("PropertyDescriptors", (Reflection.BindingFlags.Public Or (Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)))
		If (mi Is Nothing) Then
			Return TypeDescriptor.GetProperties(apiType)
		Else
			Return DirectCast(mi.Invoke(Nothing, Nothing),PropertyDescriptorCollection)
		End If
	End Function
	
End Class
End Namespace
