' Keeps a typed list of AdvertisingScheduleDetailYear business objects and describes their table,
' ADV_SCHEDULE_DETAIL_YEAR, to the base collection. InitializeClass sets the list name, the
' namespace and the list and item types, which it resolves through App.GetAPITypeForInterface.
' InitializeSchema builds the column metadata, including a seven-part key, and reads the _List
' type that InitializeClass sets. Fill builds a filter from those seven key columns in the same
' order and then calls the base Fill. Find and FindAll search the result of Expand() rather than
' the current list, and the Add, Remove and Expand members wrap base calls with typed results.
Imports System
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace AdvertisingInfo
<Serializable()>
<System.ComponentModel.Description("AdvertisingScheduleDetailYears")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class AdvertisingScheduleDetailYears
	Inherits BusinessObjectCollection
	''' <summary>
	''' Shared by every instance of this class; the debug calls below log entry and exit only and do
	''' not change state.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "  Constructors  "
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	''' <summary>
	''' Deserialization constructor; it passes the serialized state and context straight to the base
	''' collection.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
#End Region

#Region "  InitializeClass  "
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Only an empty name is replaced, so a non-empty name already on the object is kept.
		If Me.Name.Length = 0 Then
			Me.Name = "AdvertisingScheduleDetailYears"
		End If

		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AdvertisingInfo
		' _List and _Item hold the declared types, and _ListType and _ItemType hold what
		' App.GetAPITypeForInterface resolves them to; InitializeSchema later reads
		' _List.FullName, so it depends on this step having run first.
		_List = GetType(AdvertisingScheduleDetailYears)
		_ListType = App.GetAPITypeForInterface(_List)

		_Item = GetType(AdvertisingScheduleDetailYear)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
#End Region

#Region "  Find  "
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingScheduleDetailYear
		Get
			' An out-of-range index returns Nothing instead of throwing; with Count 3, index 3 or
			' -1 gives Nothing, and index 2 gives the last item.
			If nIndex >= 0 And nIndex < Me.Count Then
				Return DirectCast(MyBase.Item(nIndex), AdvertisingScheduleDetailYear)
			Else
				Return Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' Returns the first item the predicate accepts, in the order the expanded collection
	''' enumerates, or Nothing when no item matches.
	''' </summary>
	Public Function Find(ByVal Match As Predicate(Of AdvertisingScheduleDetailYear)) As AdvertisingScheduleDetailYear
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingScheduleDetailYear))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		' The search runs over the collection that Expand() returns, not over the items currently
		' held by this instance.
		Dim objExpand As AdvertisingScheduleDetailYears = Me.Expand()
		Return (From obj In objExpand Where Match(DirectCast(obj, AdvertisingScheduleDetailYear)) Select DirectCast(obj, AdvertisingScheduleDetailYear)).FirstOrDefault()
	End Function
	''' <summary>
	''' Unlike Find, this never returns Nothing for no match; it returns a new List, which is empty
	''' when the predicate accepts nothing.
	''' </summary>
	Public Function FindAll(ByVal Match As Predicate(Of AdvertisingScheduleDetailYear)) As List(Of AdvertisingScheduleDetailYear)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingScheduleDetailYear))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		Dim objExpand As AdvertisingScheduleDetailYears = Me.Expand()
		' The query is deferred, so the predicate runs only when ToList enumerates it on the next
		' line, once per item.
		Dim objSubset = (From obj In objExpand Where Match(DirectCast(obj, AdvertisingScheduleDetailYear)) Select DirectCast(obj, AdvertisingScheduleDetailYear))
		Return objSubset.ToList()
	End Function
#End Region

#Region "  Expand  "
	''' <summary>
	''' Each Expand overload returns the base result cast to this collection type; DirectCast passes
	''' Nothing through and throws InvalidCastException if the base returns another type.
	''' </summary>
	Public Shadows Function Expand() As AdvertisingScheduleDetailYears
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return DirectCast(MyBase.Expand(), AdvertisingScheduleDetailYears)
	End Function
	Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingScheduleDetailYears
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), AdvertisingScheduleDetailYears)
	End Function
	''' <summary>
	''' The append flag goes to the base unchanged; its effect is decided there.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingScheduleDetailYears
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return DirectCast(MyBase.Expand(newFilter, append), AdvertisingScheduleDetailYears)
	End Function

#End Region

#Region "  Fill  "
	''' <summary>
	''' The seven arguments match the seven key columns, whose key positions 1 to 7 follow the same
	''' order as the filter entries below.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal AdvertisingScheduleId As String, ByVal RateCardYearCode As String, ByVal RateStructure As String, ByVal RateCode As String, ByVal CurrencyCode As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal AdvertisingScheduleId As String,ByVal RateCardYearCode As String,ByVal RateStructure As String,ByVal RateCode As String,ByVal CurrencyCode As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
		' Reset clears any earlier criteria first, so a second Fill call does not combine the old
		' and new keys.
		Me.Filter.Reset()
		Me.Filter.Add("AdvertisingScheduleId", AdvertisingScheduleId)
		Me.Filter.Add("RateCardYearCode", RateCardYearCode)
		Me.Filter.Add("RateStructure", RateStructure)
		Me.Filter.Add("RateCode", RateCode)
		Me.Filter.Add("CurrencyCode", CurrencyCode)
		Me.Filter.Add("OrganizationId", OrganizationId)
		Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
		' Calls the base parameterless Fill once the filter holds all seven values.
		Me.Fill()
	End Sub
#End Region

#Region "  Add  "
	''' <summary>
	''' Returns Count - 1 after the base add, which is the last position; for example, with 4 items
	''' before the call the count becomes 5 and the method returns 4.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As AdvertisingScheduleDetailYear) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingScheduleDetailYear)")
		MyBase.Add(Item)
		Return Me.Count - 1
	End Function
	''' <summary>
	''' The base creates the new item; the cast gives the caller the typed object.
	''' </summary>
	Public Overridable Overloads Function Add() As AdvertisingScheduleDetailYear
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return DirectCast(MyBase.Add(), AdvertisingScheduleDetailYear)
	End Function
#End Region

#Region "  Remove "
	''' <summary>
	''' Delegates straight to the base; this overload only narrows the parameter type.
	''' </summary>
	Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingScheduleDetailYear)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingScheduleDetailYear)")
		MyBase.Remove(Item)
	End Sub
#End Region

#Region "  Schema  "
	''' <summary>
	''' Both optional arguments fall back to defaults when null or empty: the name becomes the full
	''' name of _List, and the caption becomes a fixed text.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim objSchema As New Schema

		If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
		Else
			objSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = strItemCaption
		Else
			objSchema.ItemCaption = "Advertising Schedule Detail Year"
		End If
		' Binds this schema to a database table rather than another object type, and turns on the
		' primary search group for it.
		objSchema.TableName = "ADV_SCHEDULE_DETAIL_YEAR"
		objSchema.UsePrimarySearchGroup = True
		objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

		' Each column below goes through the same steps: create a typed property info, set its
		' name, column, type, caption and limits, then add it to objSchema.
		Dim propInfo As New StringValuePropertyInfo
		With propInfo
			.Name = "AdvertisingScheduleId"
			.ColumnName = "ADV_SCHEDULE_ID"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Advertising Schedule Id"
			.IsValueType = True
			' KeyPosition marks this column as part one of the seven-part key; the string columns
			' with positions are uppercased and capped by MaxLength, and only this one allows 8000
			' characters.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8000
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
		objSchema.Add(propInfo)

		Dim propInfoCurrencyCode As New StringValuePropertyInfo
		With propInfoCurrencyCode
			.Name = "CurrencyCode"
			.ColumnName = "CURRENCY_CODE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Currency Code"
			.IsValueType = True
			' The key positions are set out of declaration order (this is 5, RateStructure is 3),
			' so the key order comes from KeyPosition and not from the order the properties are
			' added.
			.KeyPosition = 5
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CURRENCY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 6
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
		objSchema.Add(propInfoCurrencyCode)

		Dim propInfoOrganizationId As New StringValuePropertyInfo
		With propInfoOrganizationId
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			.KeyPosition = 6
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
		objSchema.Add(propInfoOrganizationId)

		Dim propInfoOrganizationUnitId As New StringValuePropertyInfo
		With propInfoOrganizationUnitId
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.KeyPosition = 7
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
		objSchema.Add(propInfoOrganizationUnitId)

		Dim propInfoPrice As New DecimalValuePropertyInfo
		With propInfoPrice
			.Name = "Price"
			.ColumnName = "PRICE"
			.Type = GetType(System.Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Price"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRICE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
			' The range permits up to ten integer digits and two decimal places, with negatives
			' allowed; TaxableAmount uses the same range and default of 0.
			.MinValue = -9999999999.99D
			.MaxValue = 9999999999.99D
		End With
		objSchema.Add(propInfoPrice)

		Dim propInfoTaxableAmount As New DecimalValuePropertyInfo
		With propInfoTaxableAmount
			.Name = "TaxableAmount"
			.ColumnName = "TAXABLE_AMOUNT"
			.Type = GetType(System.Decimal)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Taxable Amount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRICE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = -9999999999.99D
			.MaxValue = 9999999999.99D
		End With
		objSchema.Add(propInfoTaxableAmount)

		Dim propInfoAddedBy As New StringValuePropertyInfo
		With propInfoAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' The audit user columns AddedBy and ChangedBy use the USER_ID type reference and
			' allow at most 20 characters.
			.MaxLength = 20
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
		objSchema.Add(propInfoAddedBy)

		Dim propInfoAddedOn As New DateValuePropertyInfo
		With propInfoAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' The default is read from App.ServerDateTime each time the schema is built, and .Date
			' drops the time, so the value is midnight of that server day.
			.DefaultValue = App.ServerDateTime.Date
		End With
		objSchema.Add(propInfoAddedOn)

		Dim propInfoChangedBy As New StringValuePropertyInfo
		With propInfoChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
		objSchema.Add(propInfoChangedBy)

		' ChangedOn has no default value, unlike AddedOn.
		Dim propInfoChangedOn As New DateValuePropertyInfo
		With propInfoChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		objSchema.Add(propInfoChangedOn)

		Dim propInfoConcurrencyId As New LongValuePropertyInfo
		With propInfoConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = 0L
			' The range runs from 0 to twelve nines, and the default of 0 sits at the lower bound.
			.MaxValue = 999999999999L
		End With
		objSchema.Add(propInfoConcurrencyId)

		Dim propInfoRateStructure As New StringValuePropertyInfo
		With propInfoRateStructure
			.Name = "RateStructure"
			.ColumnName = "RATE_STRUCTURE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Rate Structure"
			.IsValueType = True
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		End With
		objSchema.Add(propInfoRateStructure)

		' A code column: its values come from the AppCodeLookup lookup, narrowed by the Subsystem
		' and Type parameters added below; RateCode uses the same lookup with a different Type.
		Dim propInfoRateCardYearCode As New CodePropertyInfo
		With propInfoRateCardYearCode
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "RateCardYearCode"
			.ColumnName = "RATE_CARD_YEAR_CODE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Rate Card Year Code"
			.IsValueType = True
			.KeyPosition = 2
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RATE_CARD_YEAR", False))
		End With
		objSchema.Add(propInfoRateCardYearCode)

		Dim propInfoRateCode As New CodePropertyInfo
		With propInfoRateCode
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "RateCode"
			.ColumnName = "RATE_CODE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Rate Code"
			.IsValueType = True
			.KeyPosition = 4
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RATE", False))
		End With
		objSchema.Add(propInfoRateCode)

		' The finished schema is only registered with the collection here, after all of its
		' columns have been added.
		Me.Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub
#End Region

#Region "  PropertyDescriptors  "
	''' <summary>
	''' Shared, so it can be called without an instance; it describes the properties of the resolved
	''' item type, not of this collection.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim objType As System.Type = App.GetAPITypeForInterface(GetType(AdvertisingScheduleDetailYear))
		' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a base
		' class match, as well as one declared on the resolved type itself.
		Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		' When the resolved type has no such method, the standard TypeDescriptor reflection over
		' that type is used instead.
		If objMethod Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
		Else
			' Invoked with no target and no arguments, because the method is static and takes no
			' parameters; the result is cast to the descriptor collection.
			Return DirectCast(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function
#End Region

End Class
End Namespace
