' Defines the typed collection of product cancellation fee records, which maps to the
' PRODUCT_CANCEL_FEE table and returns its items as ProductCancelFee. InitializeClass records the
' list and item interface types and resolves each to its implementing type through Global.App.
' InitializeSchema then describes the columns, lookups and related lists that each item's
' properties are built from. Fill loads the rows that match the five-part key. Find and FindAll
' search the result of Expand rather than only the items already loaded. Most other members wrap
' base-class operations and cast their results to this collection's own types.
Imports System.ComponentModel
Imports System.Reflection
Imports TIMSS.Enumerations
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging

Namespace ProductInfo
	<Serializable()> _
	<Description("ProductCancelFees")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class ProductCancelFees
		Inherits Milerel.API.Core.BusinessObjectCollection
		''' <summary>
		''' One logger is shared by all instances; each public entry point writes a debug line to
		''' it, so calls through the collection can be traced.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		#Region "Constructors"

		''' <summary>
		''' Each constructor only forwards its arguments to the matching base constructor; setup
		''' specific to this type lives in the overridden InitializeClass and InitializeSchema.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor that goes with the Serializable attribute; the stored state
		''' is handed to the base class.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		#End Region
		#Region "Class Management"

		''' <summary>
		''' Records the interface types for the list and the item and resolves each one to its
		''' implementing API type. _List must be set before InitializeSchema runs without a full
		''' name, because the schema name then falls back to _List.FullName.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name that is already set is kept; only an empty name is replaced by the default.
			If (Me.Name.Length = 0) Then Me.Name = "ProductCancelFees"
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
			_List = GetType(ProductCancelFees)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ProductCancelFee)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		#End Region

		#Region "Collection Class Basic Operations"

		''' <summary>
		''' Typed indexer that hides the base one. An index out of range returns Nothing instead of
		''' throwing: with Count = 3, indexes 0 to 2 return items, while -1 or 3 return Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductCancelFee
			Get
				If (nIndex >= 0) And (nIndex < Me.Count) Then
					Return CType(MyBase.Item(nIndex), ProductCancelFee)
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Returns the first item, in collection order, that satisfies Match, or Nothing when no
		''' item does. The null check runs before Expand, so a missing predicate fails before any
		''' expansion work is done.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of ProductCancelFee)) As ProductCancelFee
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductCancelFee))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Searches the collection that Expand returns, not only the items already held here.
			' Each element is cast to ProductCancelFee before the predicate sees it.
			Dim cced As ProductCancelFees = Expand()
			Return cced.Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, ProductCancelFee)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Runs the same search as Find but collects every matching item into a new List. When
		''' nothing matches, the result is an empty list, not Nothing.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductCancelFee)) As List(Of ProductCancelFee)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductCancelFee))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Dim cced As ProductCancelFees = Expand()
			Return cced.Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, ProductCancelFee)).Where(Function(obj) Match(obj)).ToList()
		End Function
		#End Region

		#Region "Linq Related Methods"

		''' <summary>
		''' All three Expand overloads delegate to the base class and cast its result back to
		''' ProductCancelFees, so callers keep the typed members of this collection.
		''' </summary>
		Public Shadows Function Expand() As Milerel.API.Generated.ProductInfo.ProductCancelFees
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), Milerel.API.Generated.ProductInfo.ProductCancelFees)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Milerel.API.Generated.ProductInfo.ProductCancelFees
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), Milerel.API.Generated.ProductInfo.ProductCancelFees)
		End Function

		''' <summary>
		''' append is passed through unchanged; the base class decides how it combines newFilter
		''' with the existing results.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As Milerel.API.Generated.ProductInfo.ProductCancelFees
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), Milerel.API.Generated.ProductInfo.ProductCancelFees)
		End Function
		#End Region

		#Region "Fill Method"

		''' <summary>
		''' Loads the rows that match one full composite key. The filter entries follow the
		''' KeyPosition order set in the schema: ProductId 1, RateStructure 2, RateCode 3,
		''' CurrencyCode 4 and EffectiveBeginDate 5.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal RateStructure As String, ByVal RateCode As String, ByVal CurrencyCode As String, ByVal EffectiveBeginDate As Date)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal RateStructure As String,ByVal RateCode As String,ByVal CurrencyCode As String,ByVal EffectiveBeginDate As Date)")
			' The reset comes before the Add calls, so the filter is rebuilt from these five
			' arguments on every call.
			Filter.Reset()
			' Filter values are strings, so a ProductId of 1234 is added as "1234".
			Filter.Add("ProductId", CStr(ProductId))
			Filter.Add("RateStructure", RateStructure)
			Filter.Add("RateCode", RateCode)
			Filter.Add("CurrencyCode", CurrencyCode)
			' CStr on a Date formats with the current culture's date and time pattern, so the text
			' added for EffectiveBeginDate depends on the thread culture.
			Filter.Add("EffectiveBeginDate", CStr(EffectiveBeginDate))
			' Runs the parameterless Fill, which queries with the filter just built.
			Fill()
		End Sub

		#End Region

		#Region "ListControl Overrides"

		''' <summary>
		''' Returns Count - 1 after the base add. This is the new item's index when the base appends
		''' at the end; for example, adding to an empty collection returns 0.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.ProductInfo.ProductCancelFee) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductCancelFee)")
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Lets the base class create the new item and casts it to ProductCancelFee; the cast
		''' succeeds only if the base returns an object of that type.
		''' </summary>
		Public Overridable Overloads Function Add() As Milerel.API.Generated.ProductInfo.ProductCancelFee
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), Milerel.API.Generated.ProductInfo.ProductCancelFee)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As Milerel.API.Generated.ProductInfo.ProductCancelFee)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductCancelFee)")
			MyBase.Remove(Item)
		End Sub
		#End Region

		#Region "Schema Initialization"

		''' <summary>
		''' The list class must be setup with a schema that provides all of the specific information required for each property to be created (by the business object).
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' Builds a single Schema, adds each property definition to it in turn and registers it
			' in Me.Schemas at the end.
			_logger.Debug("Entering InitializeSchema")

			Dim s As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()
			' Called with no arguments, the schema is named after _List, e.g.
			' Milerel.API.Generated.ProductInfo.ProductCancelFees, and gets the caption "Product
			' Cancel Fee".
			If Not String.IsNullOrEmpty(strFullName) Then
				s.Name = strFullName
			Else
				s.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				s.ItemCaption = strItemCaption
			Else
				s.ItemCaption = "Product Cancel Fee"
			End If
			s.TableName = "PRODUCT_CANCEL_FEE"
			s.UsePrimarySearchGroup = True
			s.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
			Dim propAddedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With propAddedBy
					.Name = "AddedBy"
					.ColumnName = "ADDOPER"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Added by"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="USER_ID" 
					.AccessModifier = AccessModifiers.Public 
					.MaxLength = 20
			End With
			s.Add(propAddedBy)
			Dim propAddedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With propAddedOn
					.Name = "AddedOn"
					.ColumnName = "ADDDATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Added on"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="datetime" 
					.AccessModifier = AccessModifiers.Public 
			End With
			s.Add(propAddedOn)
			' Required amount that defaults to 0. MaxValue allows up to ten integer digits with
			' two decimals, and MinValue rules out negative fees.
			Dim propCancelAmount As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo()
			With propCancelAmount
					.Name = "CancelAmount"
					.ColumnName = "CANCEL_AMOUNT"
					.Type = GetType(Decimal)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Cancellation Amount"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="PRICE" 
					.AccessModifier = AccessModifiers.Public 
					.DefaultValue = 0
					.MinValue = 0D
					.MaxValue = 9999999999.99D
			End With
			s.Add(propCancelAmount)
			' Percentage bounded from 0 to 100 with a default of 0. Unlike CancelAmount, it is not
			' marked required.
			Dim propCancelPct As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo()
			With propCancelPct
					.Name = "CancelPct"
					.ColumnName = "CANCEL_PCT"
					.Type = GetType(Decimal)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Cancellation Percent"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="PERCENTAGE" 
					.AccessModifier = AccessModifiers.Public 
					.DefaultValue = 0
					.MinValue = 0D
					.MaxValue = 100D
			End With
			s.Add(propCancelPct)
			Dim propChangedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With propChangedBy
					.Name = "ChangedBy"
					.ColumnName = "MODOPER"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Modified by"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="USER_ID" 
					.AccessModifier = AccessModifiers.Public 
					.MaxLength = 20
			End With
			s.Add(propChangedBy)
			Dim propChangedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With propChangedOn
					.Name = "ChangedOn"
					.ColumnName = "MODDATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Modified on"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="datetime" 
					.AccessModifier = AccessModifiers.Public 
			End With
			s.Add(propChangedOn)
			Dim propConcurrencyId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With propConcurrencyId
					.Name = "ConcurrencyId"
					.ColumnName = "CONCURRENCY_ID"
					.Type = GetType(Long)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Concurrency ID"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="CONCURRENCY_ID" 
					.AccessModifier = AccessModifiers.Public 
					.MinValue = 0L
					.MaxValue = 999999999999L
			End With
			s.Add(propConcurrencyId)
			' EffectiveBeginDate has KeyPosition 5. Together with ProductId, RateStructure,
			' RateCode and CurrencyCode (positions 1 to 4) it forms the composite key, which is
			' the same set of values Fill filters on.
			Dim propEffectiveBeginDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With propEffectiveBeginDate
					.Name = "EffectiveBeginDate"
					.ColumnName = "EFFECTIVE_BEGIN_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Valid From"
					.IsValueType = True
					.IsRequired = True
					.KeyPosition = 5
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="datetime" 
					.AccessModifier = AccessModifiers.Public 
			End With
			s.Add(propEffectiveBeginDate)
			Dim propEffectiveEndDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With propEffectiveEndDate
					.Name = "EffectiveEndDate"
					.ColumnName = "EFFECTIVE_END_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Valid Thru"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="datetime" 
					.AccessModifier = AccessModifiers.Public 
			End With
			s.Add(propEffectiveEndDate)
			Dim propProductId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With propProductId
					.Name = "ProductId"
					.ColumnName = "PRODUCT_ID"
					.Type = GetType(Long)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Product ID"
					.IsValueType = True
					.IsRequired = True
					.KeyPosition = 1
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="NUMERIC_ID" 
					.AccessModifier = AccessModifiers.Public 
					.MinValue = 0L
					.MaxValue = 999999999999L
			End With
			s.Add(propProductId)
			' Holds up to 12 characters and is the only field that the ScheduleInfo relationship
			' below matches on.
			Dim propScheduleId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With propScheduleId
					.Name = "ScheduleId"
					.ColumnName = "SCHEDULE_ID"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Schedule Id"
					.IsValueType = True
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="varchar" 
					.AccessModifier = AccessModifiers.Public 
					.MinLength = 0
					.MaxLength = 12
			End With
			s.Add(propScheduleId)
			Dim propUseScheduleIDFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo()
			With propUseScheduleIDFlag
					.Name = "UseScheduleIDFlag"
					.ColumnName = "USE_SCHEDULE_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Use Schedule"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef="YES_NO" 
					.AccessModifier = AccessModifiers.Public 
			End With
			s.Add(propUseScheduleIDFlag)
			' Code property checked against a configured lookup; the lookup's ORG_ID parameter is
			' filled from the OrganizationId property defined further down.
			Dim propCurrencyCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo()
			With propCurrencyCode
					.LookupType = LookupConfigType.ConfigLookups 
					.LookupName = "AvailableCurrencyCodeLookup"
					.Name = "CurrencyCode"
					.ColumnName = "CURRENCY_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Currency"
					.IsValueType = True
					.IsRequired = True
					.KeyPosition = 4
					.Unicode = False
					.TypeRef="CURRENCY" 
					.AccessModifier = AccessModifiers.Public 
					.Parameters.Add( New Milerel.API.Core.CodeParameter("ORG_ID","OrganizationId",True))
			End With
			s.Add(propCurrencyCode)
			Dim propRateCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo()
			With propRateCode
					.LookupType = LookupConfigType.ConfigLookups 
					.LookupName = "AppCodeListLookup"
					.Name = "RateCode"
					.ColumnName = "RATE_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Rate Code"
					.IsValueType = True
					.IsRequired = True
					.KeyPosition = 3
					.IsAvailableforAdvancedSearch = True
					.Unicode = False
					.TypeRef="CODE_CODE" 
					.AccessModifier = AccessModifiers.Public 
					' SUBSYSTEM refers to the Subsystem property, while TYPE carries the fixed
					' text RATE. The third argument is True for pairs that name a schema property
					' and False for this literal.
					.Parameters.Add( New Milerel.API.Core.CodeParameter("SUBSYSTEM","Subsystem",True))
					.Parameters.Add( New Milerel.API.Core.CodeParameter("TYPE","RATE",False))
			End With
			s.Add(propRateCode)
			Dim propRateStructure As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo()
			With propRateStructure
					.LookupType = LookupConfigType.ConfigLookups 
					.LookupName = "PricingRateStructureLookup"
					.Name = "RateStructure"
					.ColumnName = "RATE_STRUCTURE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Rate Structure"
					.IsValueType = True
					.IsRequired = True
					.KeyPosition = 2
					.IsAvailableforAdvancedSearch = True
					.Unicode = False
					.TypeRef="varchar" 
					.AccessModifier = AccessModifiers.Public 
					' The rate structure lookup takes PRODUCT_ID from this row's ProductId
					' property, so the codes it offers depend on the product.
					.Parameters.Add( New Milerel.API.Core.CodeParameter("PRODUCT_ID","ProductId",True))
			End With
			s.Add(propRateStructure)
			' Unlike the properties above, OrganizationId and Subsystem have no ColumnName. They
			' are the properties that the CurrencyCode and RateCode lookup parameters refer to.
			Dim propOrganizationId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With propOrganizationId
					.Name = "OrganizationId"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.IsValueType = True
					.AccessModifier = AccessModifiers.Public 
			End With
			s.Add(propOrganizationId)
			Dim propSubsystem As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With propSubsystem
					.Name = "Subsystem"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.IsValueType = True
					.AccessModifier = AccessModifiers.Public 
			End With
			s.Add(propSubsystem)
			' Related list of at most one Product (MinOccurs 0, MaxOccurs 1), matched on
			' ProductId. Each RelationshipPair pairs a property here with one on the target and
			' uses Copy propagation.
			Dim listProductInfo As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo()
			With listProductInfo
				.Name = "ProductInfo"
				.Type = GetType(Milerel.API.Generated.ProductInfo.Product) 
				.PropertyType = PropertyTypeEnum.List
				.Caption = "ProductInfo"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products) 
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ProductId","ProductId",True,ValuePropogationFlags.Copy))
			End With
			s.Add(listProductInfo)
			' Matched on the first three key columns, ProductId, RateStructure and RateCode, so a
			' related rate code must agree on all three values.
			Dim listProductRateCodeInfo As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo()
			With listProductRateCodeInfo
				.Name = "ProductRateCodeInfo"
				.Type = GetType(Milerel.API.Generated.ProductInfo.ProductRateCode) 
				.PropertyType = PropertyTypeEnum.List
				.Caption = "ProductRateCodeInfo"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductRateCodes) 
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ProductId","ProductId",True,ValuePropogationFlags.Copy))
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("RateStructure","RateStructure",True,ValuePropogationFlags.Copy))
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("RateCode","RateCode",True,ValuePropogationFlags.Copy))
			End With
			s.Add(listProductRateCodeInfo)
			' Linked to the schedule list only through ScheduleId, again with at most one match.
			Dim listScheduleInfo As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo()
			With listScheduleInfo
				.Name = "ScheduleInfo"
				.Type = GetType(Milerel.API.Generated.ProductInfo.ProductCancelFeeSchedule) 
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Schedule Info"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductCancelFeeSchedules) 
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ScheduleId","ScheduleId",True,ValuePropogationFlags.Copy))
			End With
			s.Add(listScheduleInfo)
			' The schema is registered only after every property has been added, so it is complete
			' when it enters Schemas.
			Me.Schemas.Add(s)


			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Returns property descriptors for the implementing item type. It looks for a public
		''' Shared PropertyDescriptors method on that type, including inherited ones through
		''' FlattenHierarchy, and invokes it with no instance and no arguments.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductCancelFee))
			Dim mBase As MethodInfo = itemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

			' When no such method exists, the descriptors come from TypeDescriptor.GetProperties
			' on the item type instead.
			If mBase Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
			End If

			Return CType(mBase.Invoke(Nothing, Nothing), PropertyDescriptorCollection)

		End Function

		#End Region

		''' <summary>
		''' Always throws NotImplementedException at this level; because the method is Overridable,
		''' a working version can only come from a derived class that overrides it.
		''' </summary>
		Public Overridable Function CreateNewCancelFee(ByVal RateStructure As String, ByVal RateCode As String, ByVal CurrencyCode As String, ByVal BeginDate As Date, ByVal CancelFee As Decimal, ByVal IsFeePercentage As Boolean) As ProductCancelFee
			Throw New NotImplementedException(" CreateNewCancelFee is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

	End Class
End Namespace
