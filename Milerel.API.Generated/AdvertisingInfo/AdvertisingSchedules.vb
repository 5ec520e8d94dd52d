' Strongly typed collection of AdvertisingSchedule objects mapped to the ADV_SCHEDULE table, built
' on BusinessObjectCollection. InitializeClass and InitializeSchema override base hooks to
' register the list and item types and to describe each column, key and lookup that the base uses
' for data access. The typed members wrap base operations and cast the results to
' AdvertisingSchedule or AdvertisingSchedules. Find and FindAll search the collection returned by
' Expand rather than this instance itself. Fill resets the shared Filter, sets the three key
' columns and then loads through the base Fill, so any filter conditions a caller set earlier are
' discarded.
Imports Milerel.API.Core

Namespace AdvertisingInfo
	<Serializable()> _
	<System.ComponentModel.Description("AdvertisingSchedules")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class AdvertisingSchedules
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by all instances. Its Debug messages mark entry to and exit from
		''' the overridden hooks and each typed operation, and most of them are tagged with
		''' BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes user and organization context straight to the base, with no extra setup here.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		''' <summary>
		''' A non-empty Name given here survives InitializeClass, which only fills in a default name
		''' when Name is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor with the signature .NET serialization expects for a
		''' Serializable type; the base restores the state from info.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Registers the collection and item types. _List and _Item hold the declared types, while
		''' _ListType and _ItemType hold whatever types [Global].App.GetAPITypeForInterface returns
		''' for them.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			'*** Class Attributes
			If Me.Name.Length = 0 Then
				Me.Name = "AdvertisingSchedules"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AdvertisingInfo
			Me._List = GetType(AdvertisingSchedules)
			Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(AdvertisingSchedule)
			Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Typed indexer that returns Nothing instead of throwing for an index outside 0 to Count -
		''' 1. With Count = 3, indexes 0, 1 and 2 return items, while -1 or 3 return Nothing, so
		''' callers must check for Nothing. Because it Shadows, it hides the base indexer only when
		''' the reference is typed as AdvertisingSchedules.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingSchedule
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), AdvertisingSchedule)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first element of Expand() that satisfies Match after being cast to
		''' AdvertisingSchedule, or Nothing when none does. A null Match throws
		''' ArgumentNullException before any search. The cast inside Select throws
		''' InvalidCastException if the expanded collection holds an element of another type.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of AdvertisingSchedule)) As AdvertisingSchedule
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingSchedule))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim collToSearch As AdvertisingSchedules = Me.Expand
			Return collToSearch.Select(Of AdvertisingSchedule)(Function(obj As BusinessObject) CType(obj, AdvertisingSchedule)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Runs the same search as Find but gathers every match into a new List, which is empty
		''' rather than Nothing when nothing matches. Changing that list does not add to or remove
		''' from this collection.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of AdvertisingSchedule)) As List(Of AdvertisingSchedule)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingSchedule))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim collToSearch As AdvertisingSchedules = Me.Expand
			Return collToSearch.Select(Of AdvertisingSchedule)(Function(obj As BusinessObject) CType(obj, AdvertisingSchedule)).Where(Function(obj) Match(obj)).ToList
		End Function


		''' <summary>
		''' The three Expand overloads only cast the base result to AdvertisingSchedules; CType
		''' throws InvalidCastException if the base returns a collection of another type.
		''' </summary>
		Public Shadows Function Expand() As AdvertisingSchedules
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand, AdvertisingSchedules)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingSchedules
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), AdvertisingSchedules)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingSchedules
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), AdvertisingSchedules)
		End Function

		''' <summary>
		''' Loads the rows that match one composite key. Reset clears any conditions already on the
		''' shared Filter so they cannot narrow this query. The three Add calls name the properties
		''' at key positions 1, 2 and 3 in InitializeSchema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal AdvertisingScheduleId As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal AdvertisingScheduleId As String)")
			Me.Filter.Reset()
			Me.Filter.Add("OrganizationId", OrganizationId)
			Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Me.Filter.Add("AdvertisingScheduleId", AdvertisingScheduleId)
			Me.Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1, read after the base add. With 2 items before the call the result is
		''' 2, which is the position of the new item when the base appends at the end.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As AdvertisingSchedule) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingSchedule)")
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Delegates creation to the parameterless base Add and casts what it returns to
		''' AdvertisingSchedule for the caller to populate.
		''' </summary>
		Public Overridable Overloads Function Add() As AdvertisingSchedule
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add, AdvertisingSchedule)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingSchedule)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingSchedule)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds the single schema that describes ADV_SCHEDULE and adds it to Schemas. When the
		''' optional arguments are empty, the name comes from _List.FullName and the caption is a
		''' fixed text. That fallback needs InitializeClass to have set _List already.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Schema = New Schema
			If String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = _List.FullName
			Else
				objSchema.Name = strFullName
			End If
			If String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = "Advertising Schedule"
			Else
				objSchema.ItemCaption = strItemCaption
			End If
			objSchema.TableName = "ADV_SCHEDULE"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
			' OrganizationId, OrganizationUnitId and AdvertisingScheduleId carry KeyPosition 1, 2
			' and 3, which form the composite key in that order. Fill supplies values for the same
			' three properties.
			Dim propertyInfo0 As StringValuePropertyInfo = New StringValuePropertyInfo
			With propertyInfo0
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.LowerCase
			End With
			objSchema.Add(propertyInfo0)
			Dim propertyInfo1 As StringValuePropertyInfo = New StringValuePropertyInfo
			With propertyInfo1
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.LowerCase
			End With
			objSchema.Add(propertyInfo1)
			' The third key part is flagged IsAutoNumbered with IsNumberGeneratedUpfront False.
			' Unlike the two organization parts, which are capped at 8 characters, it allows up to
			' 8000.
			Dim propertyInfo2 As StringValuePropertyInfo = New StringValuePropertyInfo
			With propertyInfo2
				.Name = "AdvertisingScheduleId"
				.ColumnName = "ADV_SCHEDULE_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Advertising Schedule Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.LowerCase
			End With
			objSchema.Add(propertyInfo2)
			' ActiveFlag defaults to True, so new items start active unless set otherwise.
			Dim propertyInfo3 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			With propertyInfo3
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Active Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = True
			End With
			objSchema.Add(propertyInfo3)
			Dim propertyInfo4 As StringValuePropertyInfo = New StringValuePropertyInfo
			With propertyInfo4
				.Name = "Description"
				.ColumnName = "DESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.LowerCase
			End With
			objSchema.Add(propertyInfo4)
			Dim propertyInfo5 As StringValuePropertyInfo = New StringValuePropertyInfo
			With propertyInfo5
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.LowerCase
			End With
			objSchema.Add(propertyInfo5)
			' AddedOn defaults to the date part of the server clock, so a server time of 14:35
			' yields midnight of that day. The value is read once, when this schema is built, not
			' each time an item is created.
			Dim propertyInfo6 As DateValuePropertyInfo = New DateValuePropertyInfo
			With propertyInfo6
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			objSchema.Add(propertyInfo6)
			Dim propertyInfo7 As StringValuePropertyInfo = New StringValuePropertyInfo
			With propertyInfo7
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
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.LowerCase
			End With
			objSchema.Add(propertyInfo7)
			' Unlike AddedOn, ChangedOn has no default value.
			Dim propertyInfo8 As DateValuePropertyInfo = New DateValuePropertyInfo
			With propertyInfo8
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(propertyInfo8)
			' ConcurrencyId starts at 0 and is bounded from 0 to 999999999999, which is twelve
			' digits.
			Dim propertyInfo9 As LongValuePropertyInfo = New LongValuePropertyInfo
			With propertyInfo9
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(propertyInfo9)
			' ScheduleTypeCode is a code property resolved through the AppCodeLookup lookup, with
			' Subsystem ADV and Type SCHEDULE_TYPE passed as its parameters.
			Dim propertyInfo10 As CodePropertyInfo = New CodePropertyInfo
			With propertyInfo10
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
				.LookupName = "AppCodeLookup"
				.Name = "ScheduleTypeCode"
				.ColumnName = "SCHEDULE_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Schedule Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
				.Parameters.Add(New CodeParameter("Type", "SCHEDULE_TYPE", False))
			End With
			objSchema.Add(propertyInfo10)
			' The schema is registered only after every property has been added to it.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Shared accessor for the item property descriptors, usable without an instance. It
		''' resolves the type mapped to AdvertisingSchedule. If that type or one of its bases
		''' exposes a public static PropertyDescriptors method, it invokes that method with no
		''' arguments; otherwise it falls back to TypeDescriptor.GetProperties on the resolved type.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim tyAdvertisingSchedule As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingSchedule))
			' FlattenHierarchy lets the lookup find a public static method that is declared on a
			' base class of the resolved type.
			Dim mtd As System.Reflection.MethodInfo = tyAdvertisingSchedule.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If mtd Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(tyAdvertisingSchedule)
			Else
				Return CType(mtd.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class
End Namespace
