' Provides a typed, bindable collection of ProductCancelFeeSchedule business objects that maps to
' the PRODUCT_CANCEL_FEE_SCHEDULE table. InitializeClass records the list and item types and the
' names App resolves for them. InitializeSchema then builds the column map, key order, code
' lookups and the child ScheduleDetail relationship. Fill narrows the shared Filter to the three
' key columns before loading. Find, FindAll, Expand, Add and the indexer pass the base
' collection's untyped results through a cast to ProductCancelFeeSchedule or
' ProductCancelFeeSchedules.
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core.LookupEnums
Imports TIMSS.Enumerations

Namespace ProductInfo
	
	''' <summary>
	''' Serializable goes with the SerializationInfo constructor below, and the Bindable and
	''' ListBindable attributes expose the collection to data binding.
	''' </summary>
	<Serializable()> <Description("ProductCancelFeeSchedules")> <Bindable(true), ListBindable(true)>  _
	Public Class ProductCancelFeeSchedules
		Inherits BusinessObjectCollection
		
		''' <summary>
		''' One shared logger serves every instance of the class.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
#Region " Constructors "
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String) 
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		''' <summary>
		''' Gives the collection a name and a parent business object. InitializeClass keeps a
		''' non-empty name instead of replacing it with the default.
		''' </summary>
		Public Sub New(ByVal Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' Deserialization constructor; it hands the serialized state straight to the base
		''' collection.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo , context As StreamingContext)
			MyBase.New(info, context)	
		End Sub
		
#End Region
        
		''' <summary>
		''' Sets the type fields that later code reads. InitializeSchema falls back to
		''' _List.FullName for the schema name, so _List must be assigned before the schema is
		''' built.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' The default name is applied only when Name is empty, so a name that is already set
			' survives.
			If Me.Name.Length = 0 Then Me.Name = "ProductCancelFeeSchedules"
            Me.MilerelNamespace = NamespaceEnum.ProductInfo
            _List = GetType(ProductCancelFeeSchedules)
            ' _List holds this class's own type and _ListType the type App.GetAPITypeForInterface
            ' returns for it. _Item and _ItemType follow the same pattern for the item class.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductCancelFeeSchedule)
            _ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
#Region "Typed Item Accessor/Find/FindAll/Expand/Fill/Add/Remove Methods"
		
		Default Public ReadOnly Property Item(nIndex As Integer) As ProductCancelFeeSchedule
			Get
				' Out-of-range indexes return Nothing instead of throwing. With a Count of 3,
				' indexes 0 to 2 return items, while 3 or -1 return Nothing. Both comparisons are
				' cheap, so the non-short-circuit And does no harm.
				If (nIndex >= 0 And nIndex < Me.Count) = true Then
					Return CType(MyBase.Item(nIndex),ProductCancelFeeSchedule)
				End If
				Return Nothing
			End Get
		End Property
		
		''' <summary>
		''' A null predicate throws ArgumentNullException before Expand runs. Otherwise the result
		''' is the first matching item, or Nothing when none match.
		''' </summary>
		Public Function Find(Match As Predicate(Of ProductCancelFeeSchedule)) As ProductCancelFeeSchedule
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductCancelFeeSchedule))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
            
			' Each item returned by Expand() is cast to ProductCancelFeeSchedule, so an item of
			' another type raises InvalidCastException. FirstOrDefault stops evaluating the
			' predicate at the first match.
			Return Me.Expand().Select(Function(obj) CType(obj, ProductCancelFeeSchedule)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
		
		
		''' <summary>
		''' Runs the same pipeline as Find but collects every match into a new List. When nothing
		''' matches it returns an empty list, never Nothing.
		''' </summary>
		Public Function FindAll(Match As Predicate(Of ProductCancelFeeSchedule)) As List(Of ProductCancelFeeSchedule)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductCancelFeeSchedule))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
            
			Return Me.Expand().Select(Function(obj) CType(obj, ProductCancelFeeSchedule)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Shadows hides the base Expand so callers get the typed collection. The CType fails if
		''' the base returns a collection that is not a ProductCancelFeeSchedules.
		''' </summary>
		Public Shadows Function Expand() As ProductCancelFeeSchedules
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand,ProductCancelFeeSchedules)
		End Function

		Public Shadows Function Expand(newFilter As Filter) as ProductCancelFeeSchedules
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter),ProductCancelFeeSchedules)
		End Function
		
		''' <summary>
		''' The append flag is passed through to the base Expand unchanged.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter, ByVal append As Boolean) As ProductCancelFeeSchedules
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append),ProductCancelFeeSchedules)
		End Function
		
		
		''' <summary>
		''' Loads the rows whose OrganizationId, OrganizationUnitId and ScheduleId equal the
		''' arguments. These are the same three properties the schema gives key positions 1, 2 and
		''' 3.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal ScheduleId As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ScheduleId As String)")
			' Resetting first stops criteria from an earlier Fill or Expand from combining with
			' the new key values.
			Me.Filter.Reset
			Me.Filter.Add("OrganizationId", OrganizationId)
			Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Me.Filter.Add("ScheduleId", ScheduleId)

			' The parameterless Fill performs the load using the filter just built.
			Me.Fill()
		End Sub
	
		
		''' <summary>
		''' The returned index is Count - 1 read after the add. For example, adding to a collection
		''' of 4 items gives 4, the position of the last item.
		''' </summary>
		Public Overridable Shadows Function Add(Item As ProductCancelFeeSchedule) as Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductCancelFeeSchedule)")
			MyBase.Add(Item)
			Return (Me.Count - 1)
		End Function
		
		''' <summary>
		''' Lets the base collection create and add a new item, then returns that item typed.
		''' </summary>
		Public Overridable Shadows Function Add As ProductCancelFeeSchedule
            _logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add,ProductCancelFeeSchedule)
		End Function
		
		
		Public Overridable Shadows Sub Remove(Item As ProductCancelFeeSchedule)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductCancelFeeSchedule)")
			MyBase.Remove(Item)
		End Sub
		
#End Region 'Typed Item Accessor/Find/FindAll/Expand/Fill/Add/Remove Methods
		
#Region " Schema "
		
		''' <summary>
		''' A non-empty argument overrides the schema name or item caption; Nothing and "" both fall
		''' back to _List.FullName and "Product Cancel Fee Schedule".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

			_logger.Debug("Entering InitializeSchema")

			Dim schema As New Schema()
			
			If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
			
			If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Product Cancel Fee Schedule"
            End If
			
			schema.TableName = "PRODUCT_CANCEL_FEE_SCHEDULE"
			' Together with the table name, these settings tell the base layer which database
			' object backs the collection and how primary search behaves.
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			
			With schema
			' ActiveFlag defaults to True and refers to the YES_NO type.
			Dim ActiveFlagPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With ActiveFlagPropertyInfo
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Active"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			.Add(ActiveFlagPropertyInfo)
		
			' Audit columns: AddedBy and AddedOn are marked required, while ChangedBy and
			' ChangedOn are not. Both user-id columns allow at most 20 characters.
			Dim AddedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With AddedByPropertyInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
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
			.Add(AddedByPropertyInfo)
		
			Dim AddedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
			With AddedOnPropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			.Add(AddedOnPropertyInfo)
		
			Dim ChangedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With ChangedByPropertyInfo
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
			End With
			.Add(ChangedByPropertyInfo)
		
			Dim ChangedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
			With ChangedOnPropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			.Add(ChangedOnPropertyInfo)
		
			' ConcurrencyId starts at 0 and is bounded to plus or minus 999,999,999,999, which is
			' twelve nines.
			Dim ConcurrencyIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
			With ConcurrencyIdPropertyInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -999999999999L
				.MaxValue = 999999999999L
			End With
			.Add(ConcurrencyIdPropertyInfo)
		
			Dim DescriptionPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With DescriptionPropertyInfo
				.Name = "Description"
				.ColumnName = "DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			.Add(DescriptionPropertyInfo)
		
			' OrganizationId and OrganizationUnitId are key parts 1 and 2, each at most 8
			' characters.
			Dim OrganizationIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With OrganizationIdPropertyInfo
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			.Add(OrganizationIdPropertyInfo)
		
			Dim OrganizationUnitIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With OrganizationUnitIdPropertyInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			.Add(OrganizationUnitIdPropertyInfo)
		
			' ScheduleId is key part 3. It is auto-numbered with the number generated upfront, and
			' it is read-only on update, so a schedule's key cannot change after it is saved. It
			' allows at most 12 characters.
			Dim ScheduleIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With ScheduleIdPropertyInfo
				.Name = "ScheduleId"
				.ColumnName = "SCHEDULE_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Schedule ID"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = True
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 12
			End With
			.Add(ScheduleIdPropertyInfo)
		
			' Both basis codes are required AppCode lookups under subsystem ADV. They differ only
			' in the Type parameter, CANCEL_FEE_BASIS or CANCEL_FEE_BASIS_UNIT.
			Dim CancelFeeBasisCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo()
			With CancelFeeBasisCodePropertyInfo
				.LookupType = LookupConfigType.AppCode
				.LookupName = "AppCodeLookup"
				.Name = "CancelFeeBasisCode"
				.ColumnName = "CANCEL_FEE_BASIS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Cancel Fee Basis Code"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
				.Parameters.Add(New CodeParameter("Type", "CANCEL_FEE_BASIS", False))
			End With
			.Add(CancelFeeBasisCodePropertyInfo)
		
			Dim CancelFeeBasisUnitCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo()
			With CancelFeeBasisUnitCodePropertyInfo
				.LookupType = LookupConfigType.AppCode
				.LookupName = "AppCodeLookup"
				.Name = "CancelFeeBasisUnitCode"
				.ColumnName = "CANCEL_FEE_BASIS_UNIT_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Basis Unit"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
				.Parameters.Add(New CodeParameter("Type", "CANCEL_FEE_BASIS_UNIT", False))
			End With
			.Add(CancelFeeBasisUnitCodePropertyInfo)
		
			' ScheduleDetail is a child ProductCancelFeeScheduleDetails list with no database
			' column of its own.
			Dim aPropertyInfo As ListPropertyInfo = New ListPropertyInfo()
			With aPropertyInfo
				.Name = "ScheduleDetail"
				.Type = GetType(ProductCancelFeeScheduleDetails)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Schedule Detail"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				With .Relationship
					.TargetCollectionInterface = GetType(ProductCancelFeeScheduleDetails)
					.MinOccurs = 0
					.MaxOccurs = 0
					.RelationshipType = RelationshipTypeEnum.Prerequisite
					' Each pair copies one of the three key values from the schedule to its detail
					' rows, so the children share the parent's full key.
					.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
					.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
					.Add(New RelationshipPair("ScheduleId", "ScheduleId", True, ValuePropogationFlags.Copy))
				End With
			End With
			.Add(aPropertyInfo)
		
			' The schema is registered only after every property has been added to it.
			Me.Schemas.Add(schema)
			End With
			
			_logger.Debug("Exiting InitializeSchema")
				
		End Sub
		
		''' <summary>
		''' Returns the property descriptors for the resolved item type. If that type declares a
		''' public static PropertyDescriptors method, whether its own or inherited through
		''' FlattenHierarchy, that method supplies the result; otherwise TypeDescriptor reflects
		''' over the type.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim interfaceType = App.GetAPITypeForInterface(GetType(ProductCancelFeeSchedule))
			Dim method As MethodInfo = interfaceType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
			If method Is Nothing Then
                Return TypeDescriptor.GetProperties(interfaceType)
            Else
                ' The method is static and takes no parameters, so both the target and the
                ' argument list are Nothing.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
		End Function
		
#End Region ' Schema
		
		
	End Class
	
End Namespace
