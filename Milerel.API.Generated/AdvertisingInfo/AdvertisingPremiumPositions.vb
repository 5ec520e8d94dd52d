' A typed collection of AdvertisingPremiumPosition business objects built on
' BusinessObjectCollection, whose schema maps each item property to a column of the
' ADV_PREMIUM_POSITION table. InitializeClass records the list and item types and resolves their
' API implementation types, and InitializeSchema then builds the column metadata, reading the list
' type's full name as its default schema name. Fill(code) narrows the shared Filter to one premium
' position code before running the base Fill. Find and FindAll test a predicate against the items
' returned by Expand(). The typed Add, Remove and Expand members pass through to the base class
' and cast its results.
Imports System.Reflection
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace AdvertisingInfo
'------------------------------------------------------------------------------------------------------------------------------------------
<Serializable(), System.ComponentModel.Description("AdvertisingPremiumPositions"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class AdvertisingPremiumPositions : Inherits BusinessObjectCollection

	''' <summary>
	''' One logger shared by every instance; the collection methods pass BusinessContext with each
	''' message, while the two Initialize methods log without it.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingPremiumPosition
		Get
			' Out-of-range indexes give Nothing instead of an exception; with Count = 3, index 3
			' or -1 returns Nothing and index 2 returns the last item.
			If nIndex >= 0 And nIndex < Count Then
				' The base item is cast to AdvertisingPremiumPosition, so an element of another
				' type raises InvalidCastException here.
				Return CType(MyBase.Item(nIndex), AdvertisingPremiumPosition)
			Else
				Return Nothing
			End If
		End Get
	End Property
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Function Find(ByVal Match As Predicate(Of AdvertisingPremiumPosition)) As AdvertisingPremiumPosition
		' Find returns the first matching item or Nothing; a null predicate is rejected before any
		' item is read.
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingPremiumPosition))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Each item from Expand() is cast and tested in order, and FirstOrDefault stops at the
		' first item for which Match returns True.
		Return (From obj In Expand() Select mypo = CType(obj, AdvertisingPremiumPosition) Where Match(mypo)).FirstOrDefault
	End Function
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Function FindAll(ByVal Match As Predicate(Of AdvertisingPremiumPosition)) As List(Of AdvertisingPremiumPosition)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingPremiumPosition))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Same query as Find, but every match is kept; when nothing matches, the result is an
		' empty list, not Nothing.
		Return (From obj In Expand() Select mypo = CType(obj, AdvertisingPremiumPosition) Where Match(mypo)).ToList
	End Function
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Shadows Function Expand() As AdvertisingPremiumPositions
		_logger.Debug(BusinessContext, "Executing Expand()")
		' Shadows hides the base Expand only for callers holding this type; a call through a
		' BusinessObjectCollection reference reaches the base method and gets no cast. The cast
		' throws if the base result is not an AdvertisingPremiumPositions.
		Return CType(MyBase.Expand(), AdvertisingPremiumPositions)
	End Function
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingPremiumPositions
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		' The new filter goes to the base Expand unchanged, and only the returned collection is
		' cast back to this type.
		Return CType(MyBase.Expand(newFilter), AdvertisingPremiumPositions)
	End Function
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingPremiumPositions
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' The append flag is passed through to the base Expand as given; this overload only adds
		' the typed cast.
		Return CType(MyBase.Expand(newFilter, append), AdvertisingPremiumPositions)
	End Function
	'----------------------------------------------------------------------------------------------------------------------------------
	Public Overridable Overloads Sub Fill(ByVal PremiumPositionCode As String)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal PremiumPositionCode As String)")
		' The reset must come before the Add below, so that the filter holds the code condition
		' when Fill() runs; the reverse order would reset that condition too.
		Filter.Reset()
		' The filter key is the schema property name "PremiumPositionCode", not the column name
		' PREMIUM_POSITION_CODE, and it names the schema's only key column.
		Filter.Add("PremiumPositionCode", PremiumPositionCode)
		' Runs the base parameterless Fill with the filter just prepared.
		Fill()
	End Sub
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Overridable Shadows Function Add(ByVal Item As AdvertisingPremiumPosition) As Integer
		' Logs, hands the item to the base Add, and reports an index computed from Count.
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingPremiumPosition)")
		MyBase.Add(Item)
		' Count - 1 is the new item's position when the base Add appends at the end; adding to a
		' collection of two items gives Count 3 and returns 2.
		Return Count - 1
	End Function
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Overridable Shadows Function Add() As AdvertisingPremiumPosition
		_logger.Debug(BusinessContext, "Executing Add()")
		' The base Add() supplies the new item, and this overload only casts it to
		' AdvertisingPremiumPosition.
		Return CType(MyBase.Add(), AdvertisingPremiumPosition)
	End Function
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Overridable Sub Remove(ByVal Item As AdvertisingPremiumPosition)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingPremiumPosition)")
		' Removal is handed straight to the base class; this typed overload only narrows the
		' parameter type.
		MyBase.Remove(Item)
	End Sub
	'============================================================================================================================
	' Standard New() constructors for the AdvertisingPremiumPositions BusinessObjectCollection class.
	'============================================================================================================================
	Public Sub New()
		' Parameterless form; the base constructor receives no user, organization or parent.
		MyBase.New()
	End Sub
	'------------------------------------------------------------------------------------------------------------------------
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		' Passes the user, organization and organization unit identifiers to the base constructor
		' unchanged.
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	'------------------------------------------------------------------------------------------------------------------------------------------
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		' Creates the collection as a named child of ParentObject through the base constructor.
		MyBase.New(Name, ParentObject)
	End Sub
	'------------------------------------------------------------------------------------------------------------------------
	' Deserialization constructor
	'------------------------------------------------------------------------------------------------------------------------
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Serialization constructor that the Serializable attribute calls for; the state is
		' restored by the base class from info and context.
		MyBase.New(info, context)
	End Sub
	'------------------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' A name set before this point is kept, and only an empty name gets the default.
		If Name.Length = 0 Then Name = "AdvertisingPremiumPositions"
		MilerelNamespace = NamespaceEnum.AdvertisingInfo
		_List = GetType(AdvertisingPremiumPositions)
		' The declared list type is mapped to the type that implements it through
		' GetAPITypeForInterface.
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(AdvertisingPremiumPosition)
		' The item type is resolved the same way, so the collection holds both the declared and
		' the implementing types.
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	'------------------------------------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")

		Dim objSchema As New Schema

		' An empty or null strFullName falls back to _List.FullName, so _List must already be set
		' by InitializeClass before this runs.
		If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
		If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Advertising Premium Position"
		objSchema.TableName = "ADV_PREMIUM_POSITION"
        ' UsePrimarySearchGroup is switched on for the schema before any property metadata is
        ' added.
        objSchema.UsePrimarySearchGroup = true
       
		objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		'---------------------------------------------------------------------------------------------------------------------------------------
		'	PremiumPositionCode
		'---------------------------------------------------------------------------------------------------------------------------------------
		Dim objPremiumPositionCode As New StringValuePropertyInfo()
		With objPremiumPositionCode
			.Name = "PremiumPositionCode"
			.ColumnName = "PREMIUM_POSITION_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Premium Position Code"
			.IsValueType = True
			' KeyPosition 1 makes this property the first key column, and it is the only property
			' in the schema given a KeyPosition.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = false
            .Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' MaxLength allows 8000 characters, while the pattern below allows only 1 to 6.
			.MaxLength = 8000
			.Capitalization = CapitalizationRuleEnum.UpperCase

			' Accepts 1 to 6 letters, digits, underscores or slashes; "AB/1" matches, while
			' "ABCDEFG" (7 characters) and "A-1" (hyphen) do not.
			.ValidationExpression = "^[a-zA-Z0-9_/]{1,6}$"
		End With
		objSchema.Add(objPremiumPositionCode)
		'---------------------------------------------------------------------------------------------------------------------------------------
		'	Description
		'---------------------------------------------------------------------------------------------------------------------------------------
		Dim objDescription As New StringValuePropertyInfo()
		With objDescription
			.Name = "Description"
			.ColumnName = "DESCR"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
            .Unicode = False
			.TypeRef = "MEDIUM_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Descriptions are limited to 50 characters and use the upper-case capitalization
			' rule, as the code does.
			.MaxLength = 50
			.Capitalization = CapitalizationRuleEnum.UpperCase

		End With
		objSchema.Add(objDescription)
        '---------------------------------------------------------------------------------------------------------------------------------------
        '	EnableForPrintProductFlag
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim objEnableForPrintProductFlag As New BooleanValuePropertyInfo()
        With objEnableForPrintProductFlag
            .Name = "EnableForPrintProductFlag"
            .ColumnName = "ENABLE_FOR_PRINT_PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Print Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' New rows default to False for the print flag.
            .DefaultValue = False
        End With
        objSchema.Add(objEnableForPrintProductFlag)
        '---------------------------------------------------------------------------------------------------------------------------------------
        '	EnableForWebProductFlag
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim objEnableForWebProductFlag As New BooleanValuePropertyInfo()
        With objEnableForWebProductFlag
            .Name = "EnableForWebProductFlag"
            .ColumnName = "ENABLE_FOR_WEB_PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Web Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' The web flag also defaults to False.
            .DefaultValue = False
        End With
        objSchema.Add(objEnableForWebProductFlag)
        '---------------------------------------------------------------------------------------------------------------------------------------
        '	EnableForAllProductsFlag
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim objEnableForAllProductsFlag As New BooleanValuePropertyInfo()
        With objEnableForAllProductsFlag
            .Name = "EnableForAllProductsFlag"
            .ColumnName = "ENABLE_FOR_ALL_PRODUCTS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For All Products Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' Unlike the print and web flags, the all-products flag defaults to True.
            .DefaultValue = True
        End With
        objSchema.Add(objEnableForAllProductsFlag)
        '---------------------------------------------------------------------------------------------------------------------------------------
        '	ActiveFlag
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim objActiveFlag As New BooleanValuePropertyInfo()
        With objActiveFlag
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
            ' ActiveFlag defaults to True, so new items start active unless changed.
            .DefaultValue = True
        End With
        objSchema.Add(objActiveFlag)
        '---------------------------------------------------------------------------------------------------------------------------------------
        '	MaxAvailablePagePercent
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim objMaxAvailablePagePercent As New DecimalValuePropertyInfo()
        With objMaxAvailablePagePercent
            .Name = "MaxAvailablePagePercent"
            .ColumnName = "MAX_AVAILABLE_PAGE_PCT"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Max Available Page Percent"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PERCENTAGE"
            .AccessModifier = AccessModifiers.Public
            ' The default of 1 lies inside the range below, which allows three decimal places on
            ' either side of zero, from -999.999 to 999.999.
            .DefaultValue = 1
            .MinValue = -999.999D
            .MaxValue = 999.999D
        End With
        objSchema.Add(objMaxAvailablePagePercent)
        '---------------------------------------------------------------------------------------------------------------------------------------
        '	AddedBy
        '---------------------------------------------------------------------------------------------------------------------------------------
        Dim objAddedBy As New StringValuePropertyInfo()
        With objAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
            .Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase

		End With
		objSchema.Add(objAddedBy)
		'---------------------------------------------------------------------------------------------------------------------------------------
		'	AddedOn
		'---------------------------------------------------------------------------------------------------------------------------------------
		Dim objAddedOn As New DateValuePropertyInfo()
		With objAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
            .Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' This default is taken once, when InitializeSchema runs; .Date drops the time part,
			' so every item created from this schema gets that day at midnight.
			.DefaultValue = [Global].App.ServerDateTime.Date

		End With
		objSchema.Add(objAddedOn)
		'---------------------------------------------------------------------------------------------------------------------------------------
		'	ChangedBy
		'---------------------------------------------------------------------------------------------------------------------------------------
		Dim objChangedBy As New StringValuePropertyInfo()
		With objChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
            .Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase

		End With
		objSchema.Add(objChangedBy)
		'---------------------------------------------------------------------------------------------------------------------------------------
		'	ChangedOn
		'---------------------------------------------------------------------------------------------------------------------------------------
		Dim objChangedOn As New DateValuePropertyInfo()
		With objChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
            .Unicode = False
			.TypeRef = "datetime"
			' ChangedOn gets no DefaultValue, unlike AddedOn.
			.AccessModifier = AccessModifiers.Public

		End With
		objSchema.Add(objChangedOn)
		'---------------------------------------------------------------------------------------------------------------------------------------
		'	ConcurrencyId
		'---------------------------------------------------------------------------------------------------------------------------------------
		Dim objConcurrencyId As New LongValuePropertyInfo()
		With objConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
            .Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			' ConcurrencyId starts at 0 and is bounded from 0 to 999999999999, so negative values
			' fall outside the range.
			.DefaultValue = 0
			.MinValue = 0L
			.MaxValue = 999999999999L

		End With
		objSchema.Add(objConcurrencyId)

		'Add this schema to the colleciton.
		Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub
	Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
		' The descriptors come from the implementing API type of the item, not from the
		' AdvertisingPremiumPosition type itself.
		Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingPremiumPosition))
		' FlattenHierarchy allows a public static PropertyDescriptors declared on a base class of
		' the implementing type to be found; several public static overloads with this name would
		' make GetMethod throw AmbiguousMatchException.
		Dim _method = _type.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
		If _method Is Nothing Then
			' With no such method, TypeDescriptor supplies the implementing type's standard
			' property descriptors.
			Return System.ComponentModel.TypeDescriptor.GetProperties(_type)
		Else
			' The method is invoked as static with no arguments, so one that takes parameters
			' makes Invoke throw TargetParameterCountException.
			Return CType(_method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
		End If
	End Function
End Class
End Namespace
