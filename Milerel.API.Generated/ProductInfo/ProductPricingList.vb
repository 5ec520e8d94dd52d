' Holds a typed collection of product pricing rows on top of BusinessObjectCollection, and
' describes how each row maps to the PRODUCT_PRICING table. InitializeClass records the list and
' item interface types and resolves their concrete API types through [Global].App.
' InitializeSchema later uses the list type's full name as the default schema name, so
' InitializeClass has to run first. Fill loads rows by resetting the shared Filter to the five key
' columns and calling the base Fill. Find and FindAll expand the collection, cast each item to
' ProductPricing, and apply the caller's predicate in memory.
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Generated.Attributes
Imports Milerel.API.Generated.Common
Imports Milerel.API.Core
Imports Milerel.Contract.Members_Api
Imports Milerel.Contract.Registration_Api
Imports Milerel.Contract.Common_Api
Imports TIMSS.Enumerations
Imports TIMSS.Shared.Utility
Imports Milerel.API.Core.LookupEnums
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports TIMSS.Shared.CodeGeneration

Namespace ProductInfo
	''' <summary>
	''' Serializable is paired with the SerializationInfo constructor below, and the binding
	''' attributes expose the list to data-binding components.
	''' </summary>
	<DescriptionAttribute("ProductPricingList"), Serializable()> _
	<BindableAttribute(True), ListBindableAttribute(True)> _
	Public Class ProductPricingList
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance; all members write Debug entry traces to it, most
		''' of them with the BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"

		''' <summary>
		''' Passes straight to the base constructor and adds no setup of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()

		End Sub

		''' <summary>
		''' Hands the user, organization and organization unit identifiers to the base unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub

		''' <summary>
		''' The Name given here survives class initialization, because InitializeClass only replaces
		''' an empty name.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)

		End Sub

		''' <summary>
		''' Deserialization constructor that lets the base restore its state from the serialization
		''' stream; without it the Serializable class could not be rebuilt from a SerializationInfo.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)

		End Sub

#End Region 'Constructors

#Region "Class Initializer"

		''' <summary>
		''' Sets the identity data the base collection works from: a display name, the namespace
		''' enum, and the interface and concrete types for both the list and its items.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Defaults the name only when it is empty, so a caller-supplied name such as one
			' passed through the parent-object constructor is kept.
			If Me.Name.Length = 0 Then Me.Name = "ProductPricingList"
			Me.MilerelNamespace = NamespaceEnum.ProductInfo

			' _List also supplies the default schema name in InitializeSchema (_List.FullName),
			' which is why this assignment must come before the schema is built without an
			' explicit name.
			_List = GetType(ProductPricingList)
			_ListType = [Global].App.GetAPITypeForInterface(_List)

			' PropertyDescriptors further down resolves the same concrete item type itself, so it
			' does not depend on this field having been set.
			_Item = GetType(ProductPricing)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")

		End Sub

#End Region 'Class Initializer

#Region "DefaultItem Property"

		''' <summary>
		''' Range-checked indexer that returns Nothing instead of throwing; with Count = 3, indexes
		''' 0 to 2 return items, while 3 or -1 return Nothing, so callers must test the result.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(nIndex As Integer) As ProductPricing
			Get

				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return CType(MyBase.Item(nIndex), ProductPricing)
				Else
					Return Nothing
				End If
			End Get
		End Property

#End Region 'DefaultItem Property

#Region "List Methods"

		''' <summary>
		''' Returns the first item the predicate accepts, or Nothing when none does; a null
		''' predicate is rejected before any expansion work is done.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of ProductPricing)) As ProductPricing
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductPricing))")

			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

			' The search runs over whatever Expand returns, not only over the items already held,
			' so a search can trigger loading.
			Dim list = Me.Expand()

			' DirectCast makes any item that is not a ProductPricing throw InvalidCastException
			' instead of being skipped; FirstOrDefault stops at the first match.
			Return list.Select(Of ProductPricing)(Function(obj) DirectCast(obj, ProductPricing)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Builds a new List with ToList, so it is empty rather than Nothing when nothing matches,
		''' and adding to or removing from it does not change this collection.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductPricing)) As List(Of ProductPricing)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductPricing))")

			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

			Dim list = Me.Expand()

			Return list.Select(Of ProductPricing)(Function(obj) DirectCast(obj, ProductPricing)).Where(Function(obj) Match(obj)).ToList
		End Function

#End Region 'List Methods

#Region "Expand Methods"

		''' <summary>
		''' Each Expand overload only narrows the base result with DirectCast; if the base ever
		''' returned a different collection type, the cast would throw instead of returning Nothing.
		''' </summary>
		Public Overloads Function Expand() As ProductPricingList
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return DirectCast(MyBase.Expand, ProductPricingList)
		End Function

		''' <summary>
		''' The new filter is forwarded untouched; how it combines with the current Filter is left
		''' to the base Expand.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter) As ProductPricingList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return DirectCast(MyBase.Expand(newFilter), ProductPricingList)
		End Function

		''' <summary>
		''' The append flag is passed through so the base decides whether expanded rows are added to
		''' the current items or replace them.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductPricingList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return DirectCast(MyBase.Expand(newFilter, append), ProductPricingList)
		End Function

#End Region 'Expand Methods

#Region "Fill Methods"

		''' <summary>
		''' The five arguments line up with schema key positions 1 to 5 (ProductId, RateStructure,
		''' RateCode, CurrencyCode, PriceBeginDate), so one call targets a single pricing row by its
		''' full key.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal RateStructure As String, ByVal RateCode As String, ByVal CurrencyCode As String, ByVal PriceBeginDate As DateTime)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal RateStructure As String,ByVal RateCode As String,ByVal CurrencyCode As String,ByVal PriceBeginDate As Date)")

			' Clearing the filter first stops criteria left over from an earlier Fill or Expand
			' from narrowing this query.
			Me.Filter.Reset()

			Me.Filter.Add("ProductId", ProductId)
			Me.Filter.Add("RateStructure", RateStructure)
			Me.Filter.Add("RateCode", RateCode)
			Me.Filter.Add("CurrencyCode", CurrencyCode)
			Me.Filter.Add("PriceBeginDate", PriceBeginDate)

			' The parameterless base Fill reads the Filter that was just built, so the Add calls
			' above must come before it.
			Me.Fill()
		End Sub

#End Region 'Fill Methods

#Region "Add Methods"

		''' <summary>
		''' Returns the new item's index as Count - 1 after the base add; for example, adding to an
		''' empty list gives Count 1 and returns 0.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As ProductInfo.ProductPricing) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductPricing)")

			MyBase.Add(Item)

			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' The base creates and adds the new item; the cast exposes it as ProductPricing so callers
		''' can set its fields directly.
		''' </summary>
		Public Overridable Overloads Function Add() As ProductInfo.ProductPricing
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return DirectCast(MyBase.Add, ProductPricing)
		End Function

#End Region 'Add Methods

#Region "Remove Methods"

		''' <summary>
		''' Thin typed wrapper; whatever removal bookkeeping exists happens in the base Remove.
		''' </summary>
		Public Overridable Sub Remove(ByVal Item As ProductInfo.ProductPricing)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductPricing)")

			MyBase.Remove(Item)
		End Sub

#End Region 'Remove Methods

#Region "Schema"

		''' <summary>
		''' Builds the single schema this collection registers; the optional name and caption
		''' override the defaults, and an empty string counts as not supplied.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim objSchema As New Schema()

			' Both Nothing and "" fall back to the list interface's full name, which relies on
			' InitializeClass having set _List.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Product Pricing"
			End If

			' Every column below belongs to this one table, and it is described as a plain table
			' rather than another database object type.
			objSchema.TableName = "PRODUCT_PRICING"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


			' Audit columns come first; AddedBy is required and allows up to 20 characters, the
			' same limit as ChangedBy.
			Dim objAddedBy As New StringValuePropertyInfo()
			With objAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(objAddedBy)

			Dim objAddedOn As New DateValuePropertyInfo()
			With objAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objAddedOn)

			' The rate card begin and end year codes share the CODE_CODE type and allow 0 to 24
			' characters, so an empty code passes the length check.
			Dim objRateCardBeginYear As New StringValuePropertyInfo()
			With objRateCardBeginYear
				.Name = "AdvertisingRateCardBeginYearCode"
				.ColumnName = "ADV_RATE_CARD_BEGIN_YEAR_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Rate Card Begin Year"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objRateCardBeginYear)

			Dim objRateCardEndYear As New StringValuePropertyInfo()
			With objRateCardEndYear
				.Name = "AdvertisingRateCardEndYearCode"
				.ColumnName = "ADV_RATE_CARD_END_YEAR_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Rate Card End Year"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objRateCardEndYear)

			' Both schedule identifiers, this one and ScheduleId, are varchar values of at most 12
			' characters.
			Dim objAdvertisingScheduleId As New StringValuePropertyInfo()
			With objAdvertisingScheduleId
				.Name = "AdvertisingScheduleId"
				.ColumnName = "ADV_SCHEDULE_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Advertising Schedule"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 12
			End With
			objSchema.Add(objAdvertisingScheduleId)

			Dim objChangedBy As New StringValuePropertyInfo()
			With objChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(objChangedBy)

			Dim objChangedOn As New DateValuePropertyInfo()
			With objChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objChangedOn)

			' Most price columns share the range 0 to 9999999999.99 with a default of 0;
			' FairMarketValue further down is the only decimal here that allows negatives, down to
			' -9999999999.99.
			Dim objComparisonPrice As New DecimalValuePropertyInfo()
			With objComparisonPrice
				.Name = "ComparisonPrice"
				.ColumnName = "COMPARISON_PRICE"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Strikethrough Price"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99
			End With
			objSchema.Add(objComparisonPrice)

			' ConcurrencyId is a non-negative Int64 that is capped at 999999999999, the same
			' ceiling used for ProductId.
			Dim objConcurrencyId As New LongValuePropertyInfo()
			With objConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objConcurrencyId)

			' Of the four YES_NO flags, DisplayEndDateFlag and UseScheduleFlag set no
			' DefaultValue, while the other two default to False.
			Dim objDisplayEndDateFlag As New BooleanValuePropertyInfo()
			With objDisplayEndDateFlag
				.Name = "DisplayEndDateFlag"
				.ColumnName = "DISPLAY_END_DATE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Show Price End Date on Web?"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objDisplayEndDateFlag)

			Dim objDisplaySalePriceFlag As New BooleanValuePropertyInfo()
			With objDisplaySalePriceFlag
				.Name = "DisplaySalePriceFlag"
				.ColumnName = "DISPLAY_SALE_PRICE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Show as Web Sale Price?"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objDisplaySalePriceFlag)

			Dim objFairMarketValue As New DecimalValuePropertyInfo()
			With objFairMarketValue
				.Name = "FairMarketValue"
				.ColumnName = "FAIR_MARKET_VALUE"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Fair Market Value"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -9999999999.99
				.MaxValue = 9999999999.99
			End With
			objSchema.Add(objFairMarketValue)

			Dim objMaxPrice As New DecimalValuePropertyInfo()
			With objMaxPrice
				.Name = "MaxPrice"
				.ColumnName = "MAX_PRICE"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Max Adjusted Price"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99
			End With
			objSchema.Add(objMaxPrice)

			Dim objMinPrice As New DecimalValuePropertyInfo()
			With objMinPrice
				.Name = "MinPrice"
				.ColumnName = "MIN_PRICE"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Min Adjusted Price"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99
			End With
			objSchema.Add(objMinPrice)

			' PercentFeeAmount and Price are the two required decimals, so a new row needs both,
			' even if only as the default 0.
			Dim objPercentFeeAmount As New DecimalValuePropertyInfo()
			With objPercentFeeAmount
				.Name = "PercentFeeAmount"
				.ColumnName = "PCT_FEE_AMOUNT"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Percent Fee"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99
			End With
			objSchema.Add(objPercentFeeAmount)

			Dim objPrice As New DecimalValuePropertyInfo()
			With objPrice
				.Name = "Price"
				.ColumnName = "PRICE"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Price"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99
			End With
			objSchema.Add(objPrice)

			' PriceBeginDate is key part 5, which lets one product, rate and currency hold several
			' price rows that differ only by start date.
			Dim objPriceBeginDate As New DateValuePropertyInfo()
			With objPriceBeginDate
				.Name = "PriceBeginDate"
				.ColumnName = "PRICE_BEGIN_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Valid from"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objPriceBeginDate)

			Dim objPriceEndDate As New DateValuePropertyInfo()
			With objPriceEndDate
				.Name = "PriceEndDate"
				.ColumnName = "PRICE_END_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Valid thru"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objPriceEndDate)

			' Unlike the PRICE columns, PricePercent uses the PERCENTAGE type and is bounded from
			' 0 to 100.
			Dim objPricePercent As New DecimalValuePropertyInfo()
			With objPricePercent
				.Name = "PricePercent"
				.ColumnName = "PRICE_PCT"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Price Percent"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PERCENTAGE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 100
			End With
			objSchema.Add(objPricePercent)

			' ProductId is key part 1; it is the value Fill filters on first and the one the
			' Product relationship copies.
			Dim objProductId As New LongValuePropertyInfo()
			With objProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product ID"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objProductId)

			Dim objScheduleId As New StringValuePropertyInfo()
			With objScheduleId
				.Name = "ScheduleId"
				.ColumnName = "SCHEDULE_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Schedule"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 12
			End With
			objSchema.Add(objScheduleId)

			Dim objUseRateCardPricingFlag As New BooleanValuePropertyInfo()
			With objUseRateCardPricingFlag
				.Name = "UseAdvertisingRateCardPricingFlag"
				.ColumnName = "USE_ADV_RATE_CARD_PRICING_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Price by Advertising Rate Card"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objUseRateCardPricingFlag)

			Dim objUseAdvertisingScheduleFlag As New BooleanValuePropertyInfo()
			With objUseAdvertisingScheduleFlag
				.Name = "UseAdvertisingScheduleFlag"
				.ColumnName = "USE_ADV_SCHEDULE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Price by Schedule"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objUseAdvertisingScheduleFlag)

			' UseScheduleFlag can be set on insert but is read-only on update, the same rule
			' applied to three of the key code columns.
			Dim objUseScheduleFlag As New BooleanValuePropertyInfo()
			With objUseScheduleFlag
				.Name = "UseScheduleFlag"
				.ColumnName = "USE_SCHEDULE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Price Membership by Schedule"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objUseScheduleFlag)

			Dim objWriteoffTolerance As New DecimalValuePropertyInfo()
			With objWriteoffTolerance
				.Name = "WriteoffTolerance"
				.ColumnName = "WRITEOFF_TOLERANCE"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Max Auto Write-off"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99
			End With
			objSchema.Add(objWriteoffTolerance)

			' CurrencyCode is key part 4 and read-only on update; RateStructure and RateCode
			' follow the same rule, while ProductId and PriceBeginDate set no such flag here.
			Dim objCurrencyCode As New CodePropertyInfo()
			With objCurrencyCode
				.LookupType = LookupConfigType.LookupIndirect
				.LookupName = "CurrencyCodeLookup"
				.Name = "CurrencyCode"
				.ColumnName = "CURRENCY_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Currency"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 4
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objCurrencyCode)

			' This lookup is direct and takes two literal parameters, Subsystem = "ADV" and Type =
			' "PCT_CALCULATION_METHOD", each with False as its third argument.
			Dim objPercentCalculationMethodCode As New CodePropertyInfo()
			With objPercentCalculationMethodCode
				.LookupType = LookupConfigType.LookupDirect
				.LookupName = "AppCodeLookup"
				.Name = "PercentCalculationMethodCode"
				.ColumnName = "PCT_CALCULATION_METHOD_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Percent Calculation Method"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
				.Parameters.Add(New CodeParameter("Type", "PCT_CALCULATION_METHOD", False))
			End With
			objSchema.Add(objPercentCalculationMethodCode)

			' The SUBSYSTEM parameter's value "Subsystem" names the Subsystem property declared
			' below and is passed with True, while the literal TYPE = "RATE" is passed with False.
			Dim objRateCode As New CodePropertyInfo()
			With objRateCode
				.LookupType = LookupConfigType.LookupIndirect
				.LookupName = "AppCodeListLookup"
				.Name = "RateCode"
				.ColumnName = "RATE_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Rate Code"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("SUBSYSTEM", "Subsystem", True))
				.Parameters.Add(New CodeParameter("TYPE", "RATE", False))
			End With
			objSchema.Add(objRateCode)

			' The PRODUCT_ID parameter likewise names the ProductId property with True, so the
			' valid rate structures are tied to the row's product.
			Dim objRateStructure As New CodePropertyInfo()
			With objRateStructure
				.LookupType = LookupConfigType.LookupIndirect
				.LookupName = "PricingRateStructureLookup"
				.Name = "RateStructure"
				.ColumnName = "RATE_STRUCTURE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Rate Structure"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("PRODUCT_ID", "ProductId", True))
			End With
			objSchema.Add(objRateStructure)

			' Subsystem is the only value property with no ColumnName, TypeRef or length settings;
			' the RateCode lookup parameter above refers to it.
			Dim objSubsystem As New StringValuePropertyInfo()
			With objSubsystem
				.Name = "Subsystem"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subsytem"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objSubsystem)


			' Product is a prerequisite relationship with 0 to 1 targets, joined on ProductId, and
			' the ValuePropogationFlags.Copy setting applies to that pair.
			Dim objProduct As New ListPropertyInfo()
			With objProduct
				.Name = "Product"
				.Type = GetType(ProductInfo.Product)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Product"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objProduct)

			' ProductRate joins on the first three key columns (ProductId, RateStructure,
			' RateCode) and is the only relationship here with AutoInsert set to True.
			Dim objProductRate As New ListPropertyInfo()
			With objProductRate
				.Name = "ProductRate"
				.Type = GetType(ProductInfo.ProductRateCode)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Product Rate"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ProductInfo.ProductRateCodes)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.AutoInsert = True
				.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("RateStructure", "RateStructure", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("RateCode", "RateCode", True, ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objProductRate)

			' Schedules joins on ScheduleId and, unlike the other two relationships, sets
			' MaxOccurs to 0 rather than 1.
			Dim objSchedules As New ListPropertyInfo()
			With objSchedules
				.Name = "Schedules"
				.Type = GetType(MembershipInfo.MembershipDuesSchedules)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Membership Dues Schedules"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(MembershipInfo.MembershipDuesSchedules)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("ScheduleId", "ScheduleId", True, ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objSchedules)

			' The finished schema is registered only after every property has been added to it.
			Me.Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")

		End Sub

#End Region 'Schema

#Region "Shared Functions"

		''' <summary>
		''' Resolves the concrete item type, then looks for a public static PropertyDescriptors
		''' method on it, including inherited ones through FlattenHierarchy; if none exists, it
		''' falls back to TypeDescriptor.GetProperties on that type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim T As Type = [Global].App.GetAPITypeForInterface(GetType(ProductPricing))
			Dim objMethodInfo As MethodInfo = T.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
			If objMethodInfo Is Nothing Then
				Return TypeDescriptor.GetProperties(T)
			Else
				' The method is static, so the target and the arguments are both Nothing; the
				' returned Object is converted to PropertyDescriptorCollection on return, so a
				' method returning any other type fails at that point.
				Return objMethodInfo.Invoke(Nothing, Nothing)
			End If
		End Function

#End Region 'Shared Functions

	End Class
End Namespace
