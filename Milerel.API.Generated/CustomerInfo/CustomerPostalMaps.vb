' Provides a typed collection of customer postal map records stored in the CUS_POSTAL_MAP table,
' built on BusinessObjectCollection. InitializeClass records the list and item types and resolves
' their runtime API types through app, and InitializeSchema later uses the list type as the
' default schema name. Fill loads rows by resetting the shared Filter, setting all five key
' values, then calling the base Fill. Find and FindAll expand the collection before testing items
' with a predicate. The Add, Remove, Expand and indexer members wrap base members so callers get
' CustomerPostalMap-typed results, and most of them log a debug line first.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
<Global.System.Serializable(),Global.System.ComponentModel.Description("CustomerPostalMaps"),Global.System.ComponentModel.Bindable(True),Global.System.ComponentModel.ListBindable(True)>
Public Class  CustomerPostalMaps 
	Inherits BusinessObjectCollection

	''' <summary>
	''' One shared logger serves every instance of this collection, so no per-instance logger is
	''' created.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()  
	
#region "Constructors and Class Initializer"	
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Passes the user, organization and organization unit identifiers straight to the base
	''' constructor, which holds that context.
	''' </summary>
	Public Sub New(UserId as String, OrgId as String, OrgUnitId as String)
		MyBase.new(UserId, OrgId, OrgUnitId)
	End Sub

	Public Sub New(Name As String, ParentObject As Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Passes serialized data to the base so a collection can be rebuilt when it is deserialized,
	''' which the Serializable attribute on the class relies on.
	''' </summary>
	Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	'  This Initializer runs once and allows each class to configure the 
	'  properties in it's associated schema
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Fills in the class name only when none was set, so a name given to the Name/ParentObject
		' constructor is kept.
		If Name.Length = 0 Then Name = "CustomerPostalMaps"
		MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo
		_List = GetType(CustomerPostalMaps)
		' The runtime list and item types come from app.GetAPITypeForInterface, so the concrete
		' type used at run time can differ from the declared class.
		_ListType = app.GetAPITypeForInterface(_List)
		_Item = GetType(CustomerPostalMap)
		_ItemType = app.GetAPITypeForInterface(_Item)

		'NOTE:  The schema initializer and other initialization for this class can be found
		'       in the CustomerPostalMaps.vb file.  This code initializes each class only once
		'       so as to maximize performance.
		_logger.Debug("Exiting InitializeClass()")
	End Sub

#End Region 'Constructors and Class Initializer


#Region "Item Default Property"
	''' <summary>
	''' Out-of-range indexes return Nothing instead of throwing; with 3 items, index 3 or -1 both
	''' yield Nothing, so callers must check the result.
	''' </summary>
	Default Public ReadOnly Property Item(nIndex As Integer) As CustomerPostalMap
		Get
			If nIndex >= 0 And nIndex < MyBase.Count Then
				Return MyBase.Item(nIndex)
			Else
				Return Nothing
			End If
		End Get
	End Property
#End Region 'Item Default Property


#Region "Find Methods"	
	''' <summary>
	''' A null predicate throws ArgumentNullException before any expansion. Otherwise the collection
	''' is expanded first and the first item that matches is returned, or Nothing when none does.
	''' </summary>
	Public Function Find(Match As Predicate(Of CustomerPostalMap)) As CustomerPostalMap
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerPostalMap))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		Return Me.Expand(). _
		Cast(Of CustomerPostalMap)(). _
		Where(Function (obj) Match.Invoke(obj)). _
		FirstOrDefault
	End Function

	''' <summary>
	''' Returns a new list, which is empty when nothing matches. Adding to or removing from that
	''' list leaves this collection unchanged.
	''' </summary>
	Public Function FindAll(Match As Predicate(Of CustomerPostalMap)) as Generic.List(Of CustomerPostalMap)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerPostalMap))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		Return Me.Expand(). _
		Cast(Of CustomerPostalMap)(). _
		Where(Function (obj) Match.Invoke(obj)). _
		ToList
	End Function
#End Region  'Find Methods

#Region "Explicitly Expand Child Collections and Lookup Data"  
	''' <summary>
	''' Shadows the base Expand only to give it a typed return value. The overloads below differ
	''' only in the filter and append arguments they pass through.
	''' </summary>
	Public Shadows Function Expand() As CustomerPostalMaps
		_logger.Debug(BusinessContext, "Executing Expand()")
		return MyBase.Expand()
	End Function

	Public Shadows Function Expand(newFilter As Filter) As CustomerPostalMaps
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		return MyBase.Expand(newFilter)
	End Function

	Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerPostalMaps
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return MyBase.Expand(newFilter, append)
	End Function
#End Region  'Explicitly Expand Child Collections and Lookup Data

#Region "Fill Overloads"
	Public Overridable Overloads Sub Fill(MasterCustomerId as String, SubCustomerId as Integer, CountryCode as String, PostalCode as String, PrimarySearchGroup as String)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CountryCode As String,ByVal PostalCode As String,ByVal PrimarySearchGroup As String)")
		' Resetting first keeps conditions from an earlier Fill from narrowing this query. The
		' five values match key positions 1 through 5 in the schema, and SubCustomerId is sent as
		' text, so 0 becomes "0".
		Filter.Reset()
		Filter.Add("MasterCustomerId", MasterCustomerId)
		Filter.Add("SubCustomerId", CStr(SubCustomerId))
		Filter.Add("CountryCode", CountryCode)
		Filter.Add("PostalCode", PostalCode)
		Filter.Add("PrimarySearchGroup", PrimarySearchGroup)
		Fill()    'Force the collection to re-fill using the new filters
	End Sub
#End Region  'Fill Overloads

#Region "Add Methods"
	''' <summary>
	''' The returned index is Count - 1 taken after the base add. With 4 items before the call it
	''' returns 4, which is right when the base appends the item at the end.
	''' </summary>
	Public Overridable Shadows function Add(Item as CustomerPostalMap) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerPostalMap)")
		MyBase.Add(item)
		return Me.Count - 1
	End Function

	''' <summary>
	''' Lets the base create and attach a new empty item, then returns it so the caller can set its
	''' properties.
	''' </summary>
	Public Overridable Shadows Function Add() As CustomerPostalMap
	   _logger.Debug(BusinessContext, "Executing Add()")
		Return MyBase.Add()
	End Function
#End Region  'Add Methods

#Region "Remove Methods"
	Public Overridable Sub Remove(Item As CustomerPostalMap)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerPostalMap)")
		MyBase.Remove(Item)
	End Sub
#End Region 'Remove Methods

#Region "Schema Initializer"
	''' <summary>
	''' Non-empty arguments override the schema name and item caption. Empty or Nothing falls back
	''' to _List.FullName, which relies on InitializeClass having already set _List.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug ("Entering InitializeSchema")
		Dim oSchema As  Schema = New Schema()
		If Not String.IsNullOrEmpty(strFullName) Then
		   oSchema.Name = strFullName
		Else
		   oSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
		   oSchema.ItemCaption = strItemCaption
		Else
			oSchema.ItemCaption = "Customer Postal Map" 
		End If
		oSchema.TableName = "CUS_POSTAL_MAP"
		' Enables primary search group handling, which fits PrimarySearchGroup being a required
		' key column below.
		oSchema.UsePrimarySearchGroup = true
		oSchema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table

		Dim pi1 As new Global.Milerel.API.Core.StringValuePropertyInfo
		With pi1
			.Name = "MasterCustomerId"
			.ColumnName = "MASTER_CUSTOMER_ID"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Master Customer Id" 
			.IsValueType = True
			.IsRequired = True

			' The composite key order is MasterCustomerId 1, SubCustomerId 2, CountryCode 3,
			' PostalCode 4, PrimarySearchGroup 5. The Fill overload adds its filters in the same
			' order.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			'NOTE: The MinLength and MaxLength values may be overridden below.  Make sure the values
			'      here match the overridden values below (if present).
			.MinLength = 0
			' The maximum length is read from the cached CUS / CUSTOMER_ID_LENGTH application
			' parameter while the schema is built. CInt throws if that value is not numeric, which
			' would stop schema initialization.
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		End With
		oSchema.Add(pi1)

		Dim pi2 As New Global.Milerel.API.Core.IntegerValuePropertyInfo
		With pi2
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(Integer)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Sub Customer Id" 
			.IsValueType = True
			.IsRequired = True

			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			'NOTE: The MinValue and MaxValue values may be overridden below.  Make sure the values
			'      here match the overridden values below (if present).
			.MinValue = -999
			' SubCustomerId values must fall between -999 and 999.
			.MaxValue = 999
		End With
		oSchema.Add(pi2)

		Dim pi3 As New Global.Milerel.API.Core.StringValuePropertyInfo
		With pi3
			.Name = "PostalCode"
			.ColumnName = "POSTAL_CODE"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Postal Code" 
			.IsValueType = True
			.IsRequired = True
			' PostalCode is part of the key and is read-only on update, so it can be set when the
			' row is inserted but not changed later.
			.IsReadOnly.OnUpdate = True

			.KeyPosition = 4
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "POSTAL_CODE"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			'NOTE: The MinLength and MaxLength values may be overridden below.  Make sure the values
			'      here match the overridden values below (if present).
			.MinLength = 0
			.MaxLength = 15
		End With
		oSchema.Add(pi3)

		Dim pi4 As New Global.Milerel.API.Core.StringValuePropertyInfo
		With pi4
			.Name = "PrimarySearchGroup"
			.ColumnName = "PRIMARY_SEARCH_GROUP"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Primary Search Group" 
			.IsValueType = True
			.IsRequired = True

			.KeyPosition = 5
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			'NOTE: The MinLength and MaxLength values may be overridden below.  Make sure the values
			'      here match the overridden values below (if present).
			.MinLength = 0
			.MaxLength = 8000
		End With
		oSchema.Add(pi4)

		Dim pi5 As New Global.Milerel.API.Core.StringValuePropertyInfo
		With pi5
			' Unlike the key columns, the organization columns set no IsRequired, KeyPosition or
			' length limits.
			.Name = "OrganizationID"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization ID" 
			.IsValueType = True

			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
		End With
		oSchema.Add(pi5)

		Dim pi6 As New Global.Milerel.API.Core.StringValuePropertyInfo
		With pi6
			.Name = "OrganizationUnitID"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Organization Unit ID" 
			.IsValueType = True

			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
		End With
		oSchema.Add(pi6)

		Dim pi7 As New Global.Milerel.API.Core.StringValuePropertyInfo
		With pi7
			' AddedBy and AddedOn are required, while ChangedBy and ChangedOn below are not.
			' AddedBy and ChangedBy both use the USER_ID type reference with a 20-character limit.
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added By" 
			.IsValueType = True
			.IsRequired = True

			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			'NOTE: The MinLength and MaxLength values may be overridden below.  Make sure the values
			'      here match the overridden values below (if present).
			.MinLength = 0
			.MaxLength = 20
		End With
		oSchema.Add(pi7)

		Dim pi8 As New Global.Milerel.API.Core.DateValuePropertyInfo
		With pi8
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added On" 
			.IsValueType = True
			.IsRequired = True

			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
		End With
		oSchema.Add(pi8)

		Dim pi9 As New Global.Milerel.API.Core.StringValuePropertyInfo
		With pi9
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Changed By" 
			.IsValueType = True

			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			'NOTE: The MinLength and MaxLength values may be overridden below.  Make sure the values
			'      here match the overridden values below (if present).
			.MinLength = 0
			.MaxLength = 20
		End With
		oSchema.Add(pi9)

		Dim pi10 As New Global.Milerel.API.Core.DateValuePropertyInfo
		With pi10
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Changed On" 
			.IsValueType = True

			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
		End With
		oSchema.Add(pi10)

		' ConcurrencyId is a required Long bounded to plus or minus 999999999999, a range that
		' fits within Long.
		Dim pi11 As New Global.Milerel.API.Core.LongValuePropertyInfo
		With pi11
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency Id" 
			.IsValueType = True
			.IsRequired = True

			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			'NOTE: The MinValue and MaxValue values may be overridden below.  Make sure the values
			'      here match the overridden values below (if present).
			.MinValue = -999999999999
			.MaxValue = 999999999999
		End With
		oSchema.Add(pi11)

		' CountryCode is a code property checked against the static AppCountryLookup list. It is
		' added last, but its KeyPosition of 3 sets its key order, not its place in the schema
		' list.
		Dim pi12 As New Global.Milerel.API.Core.CodePropertyInfo
		With pi12
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.Static
			.LookupName = "AppCountryLookup"
			.Name = "CountryCode"
			.ColumnName = "COUNTRY_CODE"
			.Type = GetType(String)

			.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Country Code" 
			.IsValueType = True
			.IsRequired = True
			' Like PostalCode, CountryCode is a key part that is fixed once the row is inserted.
			.IsReadOnly.OnUpdate = True

			.KeyPosition = 3
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
		End With
		oSchema.Add(pi12)

		'Add the completed schema to the collection of schemas
		Me.Schemas.Add(oSchema)
		_logger.Debug ("Exiting InitializeSchema")
	End Sub
#End Region

	''' <summary>
	''' Resolves the runtime item type and looks for a public static PropertyDescriptors method,
	''' including inherited ones because of FlattenHierarchy. If one is found it is called with no
	''' arguments. Otherwise the properties come from TypeDescriptor.GetProperties on that type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim type = [Global].App.GetAPITypeForInterface(GetType(CustomerPostalMap))
		Dim method = type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
		If method Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(type)
		Else
			Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function


End Class
End Namespace
