' Provides a typed collection of RateStructureDefault business objects on top of
' BusinessObjectCollection, adding a bounds-checked indexer, predicate searches, a fill by key,
' and casts around the base Expand, Add and Remove. InitializeClass records the declared list and
' item types, plus the types App.GetAPITypeForInterface returns for them, in inherited fields.
' InitializeSchema maps each item property to a column of the RATE_STRUCTURE_DEFAULT table, with
' its caption, type, length or value range, required and read-only rules, and code lookups. When
' no schema name is passed, InitializeSchema reads _List, so a default-named schema depends on
' InitializeClass having run first. The typed wrappers keep no data of their own and delegate
' storage and loading to the base class.
Option Strict Off
Option Explicit On
Option Infer On

Imports System
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Contract 
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ProductInfo

	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below, which hands the
	''' stored data to the base so the collection can be rebuilt from a serialized stream.
	''' </summary>
	<Serializable()>
	<Description("RateStructureDefaults")>
	<Bindable(True)>
	<ListBindable(True)>
	Public Class RateStructureDefaults
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single shared, read-only logger is created once for the type and used by every
        ''' instance for the entering, exiting and executing trace messages.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' RateStructureDefaults Constructor
        ''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

        ''' <summary>
        ''' RateStructureDefaults Constructor
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organization and org unit identifiers are passed unchanged to the base
            ' constructor, and nothing is kept in this class.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' RateStructureDefaults Constructor
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' A name given here survives InitializeClass, which replaces the name only when it is
            ' empty.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' RateStructureDefaults Constructor
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This is the deserialization path; all restoring of state is left to the base
            ' constructor.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the class, schema, and datastore of the object.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so "" becomes "RateStructureDefaults" while an
            ' already set name such as "Defaults2" is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "RateStructureDefaults"
            End If
            ' The namespace tag is set on every initialization, whatever name the collection ended
            ' up with.
            Me.MilerelNamespace = NamespaceEnum.ProductInfo
            'The object type
            _List = GetType(RateStructureDefaults)
            ' _ListType holds the type App.GetAPITypeForInterface returns for the declared list
            ' type, kept next to the declared type in _List.
            _ListType = App.GetAPITypeForInterface(_List)
            ' _Item names the item type that the typed indexer, Add() and PropertyDescriptors all
            ' cast to or resolve through App.
            _Item = GetType(RateStructureDefault)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shortcut to return item by index without casting.
        ''' </summary>
        ''' <param name="nIndex">Index in collection.</param>
        ''' <returns>RateStructureDefault</returns>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As RateStructureDefault
            Get
                ' RetObj stays Nothing unless the index passes both bounds checks below.
                Dim RetObj As RateStructureDefault
                ' Both bounds are tested, so an out-of-range index gives Nothing instead of an
                ' exception: with Count = 3, indexes 0 to 2 return items, while -1 or 3 return
                ' Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' CType raises InvalidCastException if the stored element is not a
                    ' RateStructureDefault. No conversion is attempted beyond that cast.
                    RetObj = CType(MyBase.Item(nIndex), RateStructureDefault)
                Else
                    'Return null object
                    RetObj = Nothing
                End If
                Return RetObj
            End Get
        End Property

        ''' <summary>
        ''' This is a special find because we don't know the key if the object if it hasn't been saved yet.
        ''' </summary>
        ''' <param name="Match">Predicate to match</param>
        ''' <returns>Instance of matching RateStructureDefault</returns>
        Public Function Find(ByVal Match As Predicate(Of RateStructureDefault)) As RateStructureDefault
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of RateStructureDefault))")

            ' A null predicate is rejected before Expand is called, so a bad call does no work on
            ' the collection.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The items come from the typed Expand and are tested in order; the first item for
            ' which Match returns True is returned, or Nothing if none match. Matching on any
            ' property works even while RateStructureDefaultId is unassigned, because the schema
            ' marks that key auto-numbered and not generated upfront.
            Return (From obj As RateStructureDefault In Expand() Where Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' This is a special find because we don't know the key if the object if it hasn't been saved yet.
        ''' </summary>
        ''' <param name="Match">Predicate to match</param>
        ''' <returns>List of RateStructureDefault objects.</returns>
        Public Function FindAll(ByVal Match As Predicate(Of RateStructureDefault)) As List(Of RateStructureDefault)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of RateStructureDefault))")

            ' The same null check as Find applies, and it also runs before Expand.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Every matching item is collected into a new List in Expand order. When nothing
            ' matches the result is an empty list, never Nothing, and adding to or removing from
            ' that list does not change this collection.
            Return (From obj As RateStructureDefault In Expand() Where Match(obj)).ToList
        End Function

		'
		'This Expand is used to force the TypeCast so that we return a 
		'RateStructureDefaults instead of a BusinessObjectCollection 
		''' <summary>
		''' Expand
		''' </summary>
		Public Shadows Function Expand() As RateStructureDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

			' Shadows hides the base Expand only for calls made through a RateStructureDefaults
			' reference. A call through a BusinessObjectCollection variable reaches the base
			' method and gets the untyped result. CType raises InvalidCastException if the base
			' returns a different collection type.
			Return CType(MyBase.Expand(), RateStructureDefaults)
		End Function 
			
		'This Expand is used to force the TypeCast so that we return a RateStructureDefaults
		'instead of a BusinessObjectCollection 
		''' <summary>
		''' Expand
		''' </summary>
		''' <param name="newFilter">Filter</param>
		Public Shadows Function Expand(ByVal newFilter As Filter) As RateStructureDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			' newFilter is forwarded unchanged, and the result gets the same typed cast as the
			' parameterless overload.
			Return CType(MyBase.Expand(newFilter), RateStructureDefaults)
		End Function 
			
		'This Expand is used to force the TypeCast so that we return a RateStructureDefaults
		'instead of a BusinessObjectCollection 
		''' <summary>
		''' Expand
		''' </summary>
		''' <param name="newFilter">Filter</param>
		''' <param name="append">Add to the collection?</param>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As RateStructureDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			' append is forwarded as given, so what happens to items already in the collection is
			' decided by the base Expand, not here.
			Return CType(MyBase.Expand(newFilter, append), RateStructureDefaults)
		End Function 
			
		'Use this function to fill the collection without building a Filter explicitly.
		'It is a CodeGen option to create one for each key column.
		''' <summary>
		''' Fill By RateStructureDefaultId
		''' </summary>
		''' <param name="RateStructureDefaultId">Rate Structure Default ID</param>
		Public Overridable Overloads Sub Fill(ByVal RateStructureDefaultId As Long)
			' Fill by key follows a fixed order: reset the Filter, add the key condition, then run
			' the parameterless Fill.
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal RateStructureDefaultId As Long)")

 			' Reset runs before Add, so the key condition is not added on top of whatever the
 			' Filter held from an earlier call.
 			Filter.Reset()
			' The filter uses the schema property name RateStructureDefaultId, not the column
			' RATE_STRUCTURE_DEFAULT_ID. The Long is passed as text, so 42 becomes "42".
			Filter.Add("RateStructureDefaultId", CStr(RateStructureDefaultId))

			' The parameterless Fill runs only after the Filter has been set up, so the key
			' condition is in place when it runs.
			Fill
		End Sub

		'This Add is used to force the TypeCast so that we can return the index
		''' <summary>
		''' Add
		''' </summary>
		''' <param name="Item">Instance of RateStructureDefault</param>
		Public Overridable Shadows Function Add(ByVal Item As RateStructureDefault) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.RateStructureDefault)")

            ' The item goes through the base Add as a BusinessObject. The typed parameter only
            ' limits what callers may pass.
            MyBase.Add(Item)
			' Count is read after the base add, and the result is Count - 1 at that moment: a
			' collection that held 2 items returns 2 for the new one.
			Return Me.Count - 1
		End Function 
			
		'This Add is used to force the TypeCast so that we can return a RateStructureDefault object
		''' <summary>
		''' Add
		''' </summary>
		Public Overridable Shadows Function Add() As RateStructureDefault
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The object created by the base Add is cast to RateStructureDefault; CType raises
            ' InvalidCastException if the base creates some other type.
            Return CType(MyBase.Add(), RateStructureDefault)
		End Function 
			
		'This remove implementation is used to force the TypeCast so that we can pass 
		'RateStructureDefault instead of BusinessObject 
		''' <summary>
		''' Remove
		''' </summary>
		''' <param name="Item">RateStructureDefault object to remove</param>
		Public Overridable Overloads Sub Remove(ByVal Item As RateStructureDefault)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.RateStructureDefault)")

            ' Removal is left entirely to the base; the typed signature only stops other business
            ' object types from being passed here.
            MyBase.Remove(Item)
		End Sub
			
		''' <summary>
		''' Initializes the schema of the RateStructureDefaults collection.
		''' </summary>
		''' <param name="strFullName">Full name of the schema</param>
		''' <param name="strItemCaption">Caption of an item</param>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			' A new Schema object is built on every call and is attached to Schemas only at the
			' end.
			Dim map As Schema = New Schema
			
			' A caller-supplied full name wins; a Nothing or empty string falls through to the
			' type name.
			If Not String.IsNullOrEmpty(strFullName) Then
				map.Name = strFullName
			Else
				' This fallback reads _List, so InitializeClass must already have set it; the
				' result is then the full name of RateStructureDefaults.
				map.Name = _List.FullName
			End If
			' The caption follows the same rule as the name: any non-empty argument wins,
			' otherwise the fixed "Rate Structure Default" is used.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				map.ItemCaption = strItemCaption
			Else
				map.ItemCaption = "Rate Structure Default"
			End If
			' Every property added below is mapped to a column of this one table.
			map.TableName = "RATE_STRUCTURE_DEFAULT"
			map.UsePrimarySearchGroup = true
			map.DatabaseObjectType = DatabaseObjectTypeEnum.Table
 
			' ActiveFlag is a YES_NO Boolean defaulting to False. Among the four YES_NO flags,
			' only ActiveFlag and IncludeSubsidiariesFlag set a DefaultValue.
			Dim propActiveFlag as New BooleanValuePropertyInfo
			With propActiveFlag
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Active"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			map.Add(propActiveFlag)
			
			' AddedBy is required and capped at 20 characters. ChangedBy shares the USER_ID type
			' reference and length but is not marked required.
			Dim propAddedBy as New StringValuePropertyInfo
			With propAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			map.Add(propAddedBy)
			
			' The date properties in this schema set no range or required flag, only the datetime
			' type reference.
			Dim propAddedOn as New DateValuePropertyInfo
			With propAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propAddedOn)
			
			' The AMOUNT range of ±9999999999999.99 allows 13 integer digits and 2 decimals. So
			' 9999999999999.99 is the largest value accepted and 10000000000000.00 falls outside.
			' The same range is repeated for every AMOUNT property here.
			Dim propAdvertisingCumAmount as New DecimalValuePropertyInfo
			With propAdvertisingCumAmount
				.Name = "AdvertisingCumAmount"
				.ColumnName = "ADV_CUM_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Cumulative Amount"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			map.Add(propAdvertisingCumAmount)
			
			Dim propAdvertisingFytdAmount as New DecimalValuePropertyInfo
			With propAdvertisingFytdAmount
				.Name = "AdvertisingFytdAmount"
				.ColumnName = "ADV_FYTD_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "FYTD Amount"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			map.Add(propAdvertisingFytdAmount)
			
			' MinLength 0 lets an empty code pass. The 24-character limit is shared by every
			' PRODUCT_CODE property in this schema.
			Dim propAdvertisingParentProduct as New StringValuePropertyInfo
			With propAdvertisingParentProduct
				.Name = "AdvertisingParentProduct"
				.ColumnName = "ADV_PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			map.Add(propAdvertisingParentProduct)
			
			Dim propAdvertisingProductCode as New StringValuePropertyInfo
			With propAdvertisingProductCode
				.Name = "AdvertisingProductCode"
				.ColumnName = "ADV_PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			map.Add(propAdvertisingProductCode)
			
			Dim propAdvertisingPurchaseSinceDate as New DateValuePropertyInfo
			With propAdvertisingPurchaseSinceDate
				.Name = "AdvertisingPurchaseSinceDate"
				.ColumnName = "ADV_PURCHASE_SINCE_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Purchaser since"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propAdvertisingPurchaseSinceDate)
			
			Dim propAdvertisingValue as New DecimalValuePropertyInfo
			With propAdvertisingValue
				.Name = "AdvertisingValue"
				.ColumnName = "ADV_VALUE"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Advertising Value"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			map.Add(propAdvertisingValue)
			
			Dim propAdvertisingYtdAmount as New DecimalValuePropertyInfo
			With propAdvertisingYtdAmount
				.Name = "AdvertisingYtdAmount"
				.ColumnName = "ADV_YTD_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "YTD Amount"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			map.Add(propAdvertisingYtdAmount)
			
			' ChangedBy has the same 20-character limit as AddedBy but no IsRequired.
			Dim propChangedBy as New StringValuePropertyInfo
			With propChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			map.Add(propChangedBy)
			
			Dim propChangedOn as New DateValuePropertyInfo
			With propChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propChangedOn)
			
			' ConcurrencyId is a non-negative Int64 of at most 12 digits, from 0 to 999999999999.
			Dim propConcurrencyId as New LongValuePropertyInfo
			With propConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			map.Add(propConcurrencyId)
			
			' Description is required and limited to 50 characters, the only MEDIUM_DESCRIPTION
			' property in the map.
			Dim propDescription as New StringValuePropertyInfo
			With propDescription
				.Name = "Description"
				.ColumnName = "DESCRIPTION"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 50
			End With
			map.Add(propDescription)
			
			' This NUMERIC_ID range starts at 0, so negative show counts fall outside it.
			Dim propExhibitionConsecutiveShows as New LongValuePropertyInfo
			With propExhibitionConsecutiveShows
				.Name = "ExhibitionConsecutiveShows"
				.ColumnName = "XBT_CONSECUTIVE_SHOWS"
				.Type = GetType(Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Consecutive Shows"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			map.Add(propExhibitionConsecutiveShows)
			
			Dim propExhibitionParentProduct as New StringValuePropertyInfo
			With propExhibitionParentProduct
				.Name = "ExhibitionParentProduct"
				.ColumnName = "XBT_PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			map.Add(propExhibitionParentProduct)
			
			' Unlike ExhibitionConsecutiveShows, this NUMERIC_ID range is symmetric. So -5 is in
			' range here but out of range for the consecutive-shows property.
			Dim propExhibitionPriorityValue as New LongValuePropertyInfo
			With propExhibitionPriorityValue
				.Name = "ExhibitionPriorityValue"
				.ColumnName = "XBT_PRIORITY_VALUE"
				.Type = GetType(Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Priority Value"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			map.Add(propExhibitionPriorityValue)
			
			Dim propExhibitionProductCode as New StringValuePropertyInfo
			With propExhibitionProductCode
				.Name = "ExhibitionProductCode"
				.ColumnName = "XBT_PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			map.Add(propExhibitionProductCode)
			
			Dim propExhibitionSinceDate as New DateValuePropertyInfo
			With propExhibitionSinceDate
				.Name = "ExhibitionSinceDate"
				.ColumnName = "XBT_SINCE_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Exhibitor since"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propExhibitionSinceDate)
			
			' Total shows takes the same symmetric range as the priority value, from -999999999999
			' to 999999999999.
			Dim propExhibitionTotalShows as New LongValuePropertyInfo
			With propExhibitionTotalShows
				.Name = "ExhibitionTotalShows"
				.ColumnName = "XBT_TOTAL_SHOWS"
				.Type = GetType(Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Total Shows"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			map.Add(propExhibitionTotalShows)
			
			' This plain 24-character code is also named by the FundRaisingRecognitionLevel lookup
			' further down as its CUSTOMER_TYPE_CODE parameter.
			Dim propFundRaisingCustomerTypeCode as New StringValuePropertyInfo
			With propFundRaisingCustomerTypeCode
				.Name = "FundRaisingCustomerTypeCode"
				.ColumnName = "FND_CUSTOMER_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Fundraising Customer Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			map.Add(propFundRaisingCustomerTypeCode)
			
			Dim propFundRaisingRecognitionSinceDate as New DateValuePropertyInfo
			With propFundRaisingRecognitionSinceDate
				.Name = "FundRaisingRecognitionSinceDate"
				.ColumnName = "FND_RECOGNITION_SINCE_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Recognition since"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propFundRaisingRecognitionSinceDate)
			
			' FundRaisingRecognitionLevel names this property as its RECOGNITION_STRUCTURE lookup
			' parameter.
			Dim propFundRaisingRecognitionStructure as New StringValuePropertyInfo
			With propFundRaisingRecognitionStructure
				.Name = "FundRaisingRecognitionStructure"
				.ColumnName = "FND_RECOGNITION_STRUCTURE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Fundraising Recognition Structure"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			map.Add(propFundRaisingRecognitionStructure)
			
			' IncludeSubsidiariesFlag defaults to False, like ActiveFlag.
			Dim propIncludeSubsidiariesFlag as New BooleanValuePropertyInfo
			With propIncludeSubsidiariesFlag
				.Name = "IncludeSubsidiariesFlag"
				.ColumnName = "INCLUDE_SUBSIDIARIES_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Include Subsidiaries"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			map.Add(propIncludeSubsidiariesFlag)
			
			' This flag and LimitEmployeeMembersFlag use the YES_NO type reference without setting
			' any DefaultValue.
			Dim propLimitAssociateMembersFlag as New BooleanValuePropertyInfo
			With propLimitAssociateMembersFlag
				.Name = "LimitAssociateMembersFlag"
				.ColumnName = "LIMIT_ASSOCIATE_MEMBERS_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Limit to Associate Members"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propLimitAssociateMembersFlag)
			
			Dim propLimitEmployeeMembersFlag as New BooleanValuePropertyInfo
			With propLimitEmployeeMembersFlag
				.Name = "LimitEmployeeMembersFlag"
				.ColumnName = "LIMIT_EMPLOYEE_MEMBERS_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Assign to Employees"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propLimitEmployeeMembersFlag)
			
			Dim propMasterCustomerId as New StringValuePropertyInfo
			With propMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Customer ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The length comes from the cached CUS / CUSTOMER_ID_LENGTH application parameter
				' each time the schema is built, looked up with a newly created BusinessContext.
				' CInt converts it, so "10" gives MaxLength 10. Text that CInt cannot convert
				' raises InvalidCastException, and no schema is added.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
 			map.Add(propMasterCustomerId)
			
			Dim propMemberParentProduct as New StringValuePropertyInfo
			With propMemberParentProduct
				.Name = "MemberParentProduct"
				.ColumnName = "MEMBER_PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Member Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			map.Add(propMemberParentProduct)
			
			Dim propMemberProductCode as New StringValuePropertyInfo
			With propMemberProductCode
				.Name = "MemberProductCode"
				.ColumnName = "MEMBER_PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Member Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			map.Add(propMemberProductCode)
			
			' The organization is required and is flagged read-only both on insert and on update,
			' with at most 8 characters. Its property name is passed to several lookups below.
			Dim propOrganizationId as New StringValuePropertyInfo
			With propOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			map.Add(propOrganizationId)
			
			' The org unit carries the same required, read-only and 8-character rules as
			' OrganizationId, and it is also named as a lookup parameter below.
			Dim propOrganizationUnitId as New StringValuePropertyInfo
			With propOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			map.Add(propOrganizationUnitId)
			
			Dim propParentMasterCustomerId as New StringValuePropertyInfo
			With propParentMasterCustomerId
				.Name = "ParentMasterCustomerId"
				.ColumnName = "PARENT_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Customer ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The same cached customer ID length lookup as for MasterCustomerId is repeated,
				' so both customer ID properties always get the same limit within one schema
				' build.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			map.Add(propParentMasterCustomerId)
			
			Dim propParentMemberParentProduct as New StringValuePropertyInfo
			With propParentMemberParentProduct
				.Name = "ParentMemberParentProduct"
				.ColumnName = "PARENT_MEMBER_PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Member Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			map.Add(propParentMemberParentProduct)
			
			Dim propParentMemberProductCode as New StringValuePropertyInfo
			With propParentMemberProductCode
				.Name = "ParentMemberProductCode"
				.ColumnName = "PARENT_MEMBER_PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Member Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			map.Add(propParentMemberProductCode)
			
			Dim propParentPurchasingGroup as New StringValuePropertyInfo
			With propParentPurchasingGroup
				.Name = "ParentPurchasingGroup"
				.ColumnName = "PARENT_PURCHASING_GROUP"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Purchasing Group"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propParentPurchasingGroup)
			
			' Sub IDs are Int32 values limited to the range 0 to 999, in this property and in
			' SubCustomerId.
			Dim propParentSubCustomerId as New IntegerValuePropertyInfo
			With propParentSubCustomerId
				.Name = "ParentSubCustomerId"
				.ColumnName = "PARENT_SUB_CUSTOMER_ID"
				.Type = GetType(Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			map.Add(propParentSubCustomerId)
			
			Dim propPurchasingGroup as New StringValuePropertyInfo
			With propPurchasingGroup
				.Name = "PurchasingGroup"
				.ColumnName = "PURCHASING_GROUP"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Purchasing Group"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			map.Add(propPurchasingGroup)
			
			' This is the only property given a KeyPosition. It is auto-numbered and not generated
			' upfront, which is why Find and FindAll match unsaved rows by predicate. Fill(Long)
			' filters on this same property name.
			Dim propRateStructureDefaultId as New LongValuePropertyInfo
			With propRateStructureDefaultId
				.Name = "RateStructureDefaultId"
				.ColumnName = "RATE_STRUCTURE_DEFAULT_ID"
				.Type = GetType(Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Rate Structure Default ID"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			map.Add(propRateStructureDefaultId)
			
			Dim propSubCustomerId as New IntegerValuePropertyInfo
			With propSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			map.Add(propSubCustomerId)
			
			' BillShipCode is a code property resolved through the application code lookup. With
			' RateStructure, it is one of the two code properties marked required.
			Dim propBillShipCode as New CodePropertyInfo
			With propBillShipCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "BillShipCode"
				.ColumnName = "BILL_SHIP_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Billing Method"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Parameters flagged False carry literal codes, here subsystem ORD and type
				' BILL_SHIP. The True-flagged parameters further down carry the names of
				' properties defined in this map instead.
				.Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
				.Parameters.Add(New CodeParameter("Type", "BILL_SHIP", false))
			End With
			map.Add(propBillShipCode)
			
			' The customer class lookup uses subsystem CUS and type CUSTOMER_CLASS, the same pair
			' that ParentCustomerClassCode uses later.
			Dim propCustomerClassCode as New CodePropertyInfo
			With propCustomerClassCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CustomerClassCode"
				.ColumnName = "CUSTOMER_CLASS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Customer Class"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
				.Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", false))
			End With
			map.Add(propCustomerClassCode)
			
			' The customer status lookup uses the CUS / CUSTOMER_STATUS pair, repeated for
			' ParentCustomerStatusCode.
			Dim propCustomerStatusCode as New CodePropertyInfo
			With propCustomerStatusCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CustomerStatusCode"
				.ColumnName = "CUSTOMER_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Customer Status"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
				.Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", false))
			End With
			map.Add(propCustomerStatusCode)
			
			' A custom lookup named AppealListLookup replaces the application code lookup here, so
			' no Subsystem or Type literals are given.
			Dim propFundRaisingAppeal as New CodePropertyInfo
			With propFundRaisingAppeal
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomLookup
				.LookupName = "AppealListLookup"
				.Name = "FundRaisingAppeal"
				.ColumnName = "FND_APPEAL"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Appeal"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Both parameter values are property names from this map, OrganizationId and
				' OrganizationUnitId, each flagged True.
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			map.Add(propFundRaisingAppeal)
			
			' The campaign lookup takes the same organization and org unit parameters as the
			' appeal lookup.
			Dim propFundRaisingCampaign as New CodePropertyInfo
			With propFundRaisingCampaign
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomLookup
				.LookupName = "CampaignListLookup"
				.Name = "FundRaisingCampaign"
				.ColumnName = "FND_CAMPAIGN"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Campaign"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			map.Add(propFundRaisingCampaign)
			
			' The fund lookup takes the same organization and org unit parameters as the appeal
			' and campaign lookups.
			Dim propFundRaisingFund as New CodePropertyInfo
			With propFundRaisingFund
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomLookup
				.LookupName = "FundListLookup"
				.Name = "FundRaisingFund"
				.ColumnName = "FND_FUND"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Fund"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			map.Add(propFundRaisingFund)
			
			Dim propFundRaisingRecognitionLevel as New CodePropertyInfo
			With propFundRaisingRecognitionLevel
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomLookup
				.LookupName = "FundRecognitionLevelLookup"
				.Name = "FundRaisingRecognitionLevel"
				.ColumnName = "FND_RECOGNITION_LEVEL"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Recognition Level"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' This lookup takes four True-flagged parameters. Two of them name plain string
				' properties defined earlier, FundRaisingCustomerTypeCode and
				' FundRaisingRecognitionStructure.
				.Parameters.Add(New CodeParameter("CUSTOMER_TYPE_CODE", "FundRaisingCustomerTypeCode", True))
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
				.Parameters.Add(New CodeParameter("RECOGNITION_STRUCTURE", "FundRaisingRecognitionStructure", True))
			End With
			map.Add(propFundRaisingRecognitionLevel)
			
			' The member org unit lookup takes only the ORG_ID parameter, with no org unit
			' parameter.
			Dim propMemberOrganizationUnitId as New CodePropertyInfo
			With propMemberOrganizationUnitId
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomLookup
				.LookupName = "AppOrganizationUnitLookup"
				.Name = "MemberOrganizationUnitId"
				.ColumnName = "MEMBER_ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Org Unit"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
			End With
			map.Add(propMemberOrganizationUnitId)
			
			Dim propParentCustomerClassCode as New CodePropertyInfo
			With propParentCustomerClassCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "ParentCustomerClassCode"
				.ColumnName = "PARENT_CUSTOMER_CLASS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Parent Customer Class"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
				.Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", false))
			End With
			map.Add(propParentCustomerClassCode)
			
			Dim propParentCustomerStatusCode as New CodePropertyInfo
			With propParentCustomerStatusCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "ParentCustomerStatusCode"
				.ColumnName = "PARENT_CUSTOMER_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Parent Customer Status"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", false))
				.Parameters.Add(New CodeParameter("Type", "CUSTOMER_STATUS", false))
			End With
			map.Add(propParentCustomerStatusCode)
			
			' The parent org unit uses the same lookup and single ORG_ID parameter as
			' MemberOrganizationUnitId.
			Dim propParentMemberOrganizationUnitId as New CodePropertyInfo
			With propParentMemberOrganizationUnitId
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomLookup
				.LookupName = "AppOrganizationUnitLookup"
				.Name = "ParentMemberOrganizationUnitId"
				.ColumnName = "PARENT_MEMBER_ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Parent Org Unit"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
			End With
			map.Add(propParentMemberOrganizationUnitId)
			
			' RateStructure is required and looked up with the organization and org unit
			' properties as parameters.
			Dim propRateStructure as New CodePropertyInfo
			With propRateStructure
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomLookup
				.LookupName = "RateStructureListLookup"
				.Name = "RateStructure"
				.ColumnName = "RATE_STRUCTURE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Rate Structure"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			map.Add(propRateStructure)
			
            ' The map joins Schemas only after every property has been attached. If any step above
            ' throws, such as the customer ID length conversion, no schema is added.
            Me.Schemas.Add(map)

            _logger.Debug("Exiting InitializeSchema")
		End Sub

#Region "Auto-Gen - Don't modify by hand"

        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' T is resolved from the item interface type on each call. It is the same kind of
            ' lookup InitializeClass stores in _ItemType, but done here without an instance
            ' because the function is Shared.
            Dim T As System.Type = [Global].App.GetAPITypeForInterface(GetType(RateStructureDefault))
            ' The search covers public static members, including those inherited from base classes
            ' (FlattenHierarchy). If T has more than one public static overload named
            ' PropertyDescriptors, GetMethod raises AmbiguousMatchException.
            Dim M As System.Reflection.MethodInfo = T.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If M Is Nothing Then
                ' When T has no such method, the descriptors are read from the component model's
                ' TypeDescriptor for T.
                Return TypeDescriptor.GetProperties(T)
            Else
                ' The method is invoked with no target and no arguments, so it must be static and
                ' parameterless. Its result is cast to PropertyDescriptorCollection.
                Return CType(M.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class
End Namespace
