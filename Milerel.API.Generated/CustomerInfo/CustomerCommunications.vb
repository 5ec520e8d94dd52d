' Defines the typed collection of customer communication records (phone, email, web and similar)
' stored in the CUS_COMMUNICATION table, built on the generic BusinessObjectCollection base.
' InitializeClass records the list and item types, and InitializeSchema then describes every item
' property: its column mapping, key position, limits, code lookups and related collections. The
' typed Item, Find, FindAll, Expand, Add and Remove members wrap the untyped base members and cast
' their results to CustomerCommunication or CustomerCommunications. Fill builds a four-part key
' filter that matches the four key positions declared in the schema, then loads through the base
' Fill.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.ApplicationInfo
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo
	<Serializable>
	<Description("CustomerCommunications")>
	<Bindable(True)>
	<ListBindable(True)>
	Public Class CustomerCommunications
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance of this collection. Entry and exit messages go
		''' through it, most of them tagged with the BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region " Constructors "
		''' <summary>
		''' Parameterless constructor; all setup is left to the base class.
		''' </summary>
		Public Sub New()
			MyBase.new()
		End Sub

		''' <summary>
		''' Creates the collection for a given user, organisation and organisation unit, which the
		''' base class keeps.
		''' </summary>
		Public Sub New(UserId As String,OrgId As String,OrgUnitId As String)
			MyBase.New(UserId,OrgId,OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection as a named child of another business object, for example when it
		''' is loaded as a related list of a parent.
		''' </summary>
		Public Sub New(Name As String,ParentObject As BusinessObject)
			MyBase.New(Name,ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor, needed because the class is marked Serializable. The base
		''' class restores its state from the SerializationInfo.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo,context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info,context)
		End Sub
		#End Region

		''' <summary>
		''' Records the list and item types that the schema and the typed members rely on. It must
		''' run before InitializeSchema, because the schema name falls back to _List.FullName.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name passed in through the named-parent constructor is kept. The type name is used
			' only when no name was set.
			If Me.Name.Length = 0 Then Me.Name = "CustomerCommunications"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			_List = GetType(CustomerInfo.CustomerCommunications)
			' The concrete API type is resolved from the interface type through the application
			' object. Both the declared type and the resolved type are stored.
			_ListType = [Global].App.GetAPITypeForInterface(Me._List)
			_Item = GetType(CustomerInfo.CustomerCommunication)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Shadows the base indexer so callers get CustomerCommunication directly. An index outside
		''' 0 to Count-1 returns Nothing instead of throwing: with Count = 3, index 3 or index -1
		''' both give Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(nIndex As Integer) As CustomerInfo.CustomerCommunication
			Get
				' Non-short-circuit And evaluates both sides, which is harmless here because both
				' are plain integer comparisons.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), CustomerInfo.CustomerCommunication)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first item of the expanded collection that satisfies Match, or Nothing when
		''' none does. A null predicate is rejected up front with ArgumentNullException.
		''' </summary>
		Public Function Find(Match As Predicate(Of CustomerCommunication)) As CustomerCommunication
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerCommunication))")
			If (IsNothing(Match)) Then Throw New System.ArgumentNullException("Match")
			' The search runs over the result of Expand() rather than over the items already held.
			' DirectCast throws if an element is not a CustomerCommunication.
			Return Expand().Select(Function(obj) DirectCast(obj, CustomerCommunication)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Same search as Find, but collects every match into a new List. The list is empty rather
		''' than Nothing when no item matches.
		''' </summary>
		Public Function FindAll(Match As Predicate(Of CustomerCommunication)) As List(Of CustomerCommunication)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerCommunication))")
			If (IsNothing(Match)) Then Throw New System.ArgumentNullException("Match")
			Return Expand().Select(Function(obj) DirectCast(obj, CustomerCommunication)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Typed wrapper over the base Expand. The CType throws InvalidCastException if the base
		''' returns a collection that is not a CustomerCommunications.
		''' </summary>
		Public Shadows Function Expand() As CustomerCommunications
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(),CustomerCommunications)
		End Function

		''' <summary>
		''' Typed wrapper over the base Expand that takes a filter. The result is cast the same way
		''' as the parameterless overload.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter) As CustomerCommunications
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter),CustomerCommunications)
		End Function

		''' <summary>
		''' Typed wrapper over the base Expand that takes a filter and an append flag. Both
		''' arguments are passed unchanged to the base.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter,append As Boolean) As CustomerCommunications
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter,append),CustomerCommunications)
		End Function

		''' <summary>
		''' Loads the collection by the full four-part key. These four values match the schema's
		''' KeyPosition 1 to 4 (MasterCustomerId, SubCustomerId, CommTypeCode, CommLocationCode), so
		''' a match is at most one row per key.
		''' </summary>
		Public Overridable Overloads Sub Fill(MasterCustomerId As String,SubCustomerId As Integer,CommTypeCode As String,CommLocationCode As String)
			_logger.Debug(BusinessContext,"Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CommTypeCode As String,ByVal CommLocationCode As String)")
			' The shared Filter is reset first so criteria from an earlier call are not combined
			' with this key.
			Filter.Reset()
			Filter.Add("MasterCustomerId",MasterCustomerId)
			' Filter values are strings, so the integer is converted; SubCustomerId 0 becomes "0".
			' Its schema range is 0 to 999.
			Filter.Add("SubCustomerId",CStr(SubCustomerId))
			Filter.Add("CommTypeCode",CommTypeCode)
			Filter.Add("CommLocationCode",CommLocationCode)
			' The parameterless base Fill runs the query using the Filter just built.
			Fill()
		End Sub

		''' <summary>
		''' Adds an existing item and returns Count - 1, the index of the last element after the
		''' call. That value is the new item's position when the base Add appends at the end.
		''' </summary>
		Public Overridable Overloads Function Add(Item As CustomerInfo.CustomerCommunication) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerCommunication)")
			' Casting to BusinessObject makes overload resolution pick the base-typed Add. Without
			' the cast, Me.Add(Item) would bind back to this same method and recurse.
			Me.Add(CType(Item, BusinessObject))
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Asks the base to create and add a new item, then returns it typed as
		''' CustomerCommunication.
		''' </summary>
		Public Overridable Overloads Function Add() As CustomerInfo.CustomerCommunication
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(),CustomerInfo.CustomerCommunication)
		End Function

		''' <summary>
		''' Shadows the base Remove and passes the item on as a BusinessObject.
		''' </summary>
		Public Overridable Shadows Sub Remove(Item As CustomerInfo.CustomerCommunication)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerCommunication)")
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

		''' <summary>
		''' Builds one Schema for the item type and registers it in Schemas. Optional arguments
		''' override the schema name and item caption; an empty or null argument falls back to the
		''' defaults below.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "",Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				' Depends on _List having been set by InitializeClass.
				objSchema.Name = Me._List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Customer Communication"
			End If
			objSchema.TableName = "CUS_COMMUNICATION"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			Dim pi_MasterCustomerId As New StringValuePropertyInfo
			With pi_MasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Customer ID"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.PropertySequenceNumber = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				' The maximum customer ID length comes from the cached CUS/CUSTOMER_ID_LENGTH
				' application parameter, read with a fresh BusinessContext each time the schema is
				' built. CInt throws if ParameterValue is not numeric, which aborts schema
				' initialisation.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(pi_MasterCustomerId)

			Dim pi_SubCustomerId As New IntegerValuePropertyInfo
			With pi_SubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				' Second key column. SubCustomerId is limited to 0 through 999 by MinValue and
				' MaxValue below.
				.KeyPosition = 2
				.PropertySequenceNumber = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(pi_SubCustomerId)

			' PrimaryFlag, ActiveFlag and PublishFlag default to True for new items.
			' DoNotCallFlag, UseForDigitalSubscriptionFlag and WebMobileDirectory default to
			' False.
			Dim pi_PrimaryFlag As New BooleanValuePropertyInfo
			With pi_PrimaryFlag
				.Name = "PrimaryFlag"
				.ColumnName = "PRIMARY_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Primary"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			objSchema.Add(pi_PrimaryFlag)

			Dim pi_ActiveFlag As New BooleanValuePropertyInfo
			With pi_ActiveFlag
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Active"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			objSchema.Add(pi_ActiveFlag)

			' FormattedPhoneAddress and SearchPhoneAddress share the 100-character limit. Of the
			' two, only SearchPhoneAddress is required.
			Dim pi_FormattedPhoneAddress As New StringValuePropertyInfo
			With pi_FormattedPhoneAddress
				.Name = "FormattedPhoneAddress"
				.ColumnName = "FORMATTED_PHONE_ADDRESS"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Formatted Phone"
				.IsValueType = True
				.PropertySequenceNumber = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 100
			End With
			objSchema.Add(pi_FormattedPhoneAddress)

			' PhoneCountryCode and PhoneAreaCode both use the AREA_CODE type reference and a
			' 5-character limit. Phone number and extension allow 20 characters each.
			Dim pi_PhoneCountryCode As New StringValuePropertyInfo
			With pi_PhoneCountryCode
				.Name = "PhoneCountryCode"
				.ColumnName = "PHONE_COUNTRY_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone Country"
				.IsValueType = True
				.PropertySequenceNumber = 7
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AREA_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 5
			End With
			objSchema.Add(pi_PhoneCountryCode)

			Dim pi_PhoneAreaCode As New StringValuePropertyInfo
			With pi_PhoneAreaCode
				.Name = "PhoneAreaCode"
				.ColumnName = "PHONE_AREA_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Area Code"
				.IsValueType = True
				.PropertySequenceNumber = 8
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AREA_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 5
			End With
			objSchema.Add(pi_PhoneAreaCode)

			Dim pi_PhoneNumber As New StringValuePropertyInfo
			With pi_PhoneNumber
				.Name = "PhoneNumber"
				.ColumnName = "PHONE_NUMBER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone Number"
				.IsValueType = True
				.PropertySequenceNumber = 9
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(pi_PhoneNumber)

			Dim pi_PhoneExtension As New StringValuePropertyInfo
			With pi_PhoneExtension
				.Name = "PhoneExtension"
				.ColumnName = "PHONE_EXTENSION"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone Extension"
				.IsValueType = True
				.PropertySequenceNumber = 10
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(pi_PhoneExtension)

			Dim pi_Comments As New StringValuePropertyInfo
			With pi_Comments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 80
			End With
			objSchema.Add(pi_Comments)

			Dim pi_SearchPhoneAddress As New StringValuePropertyInfo
			With pi_SearchPhoneAddress
				.Name = "SearchPhoneAddress"
				.ColumnName = "SEARCH_PHONE_ADDRESS"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone, Email or URL"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 100
			End With
			objSchema.Add(pi_SearchPhoneAddress)

			Dim pi_PublishFlag As New BooleanValuePropertyInfo
			With pi_PublishFlag
				.Name = "PublishFlag"
				.ColumnName = "PUBLISH_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Publish"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			objSchema.Add(pi_PublishFlag)

			' AddedBy is required and limited to 20 characters. AddedOn, ChangedBy and ChangedOn
			' carry no IsRequired setting.
			Dim pi_AddedBy As New StringValuePropertyInfo
			With pi_AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(pi_AddedBy)

			Dim pi_AddedOn As New DateValuePropertyInfo
			With pi_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_AddedOn)

			Dim pi_ChangedBy As New StringValuePropertyInfo
			With pi_ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(pi_ChangedBy)

			Dim pi_ChangedOn As New DateValuePropertyInfo
			With pi_ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_ChangedOn)

			' ConcurrencyId is an Int64 limited to 0 through 999999999999, a bound that only fits
			' in a 64-bit integer.
			Dim pi_ConcurrencyId As New LongValuePropertyInfo
			With pi_ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(pi_ConcurrencyId)

			Dim pi_DoNotCallFlag As New BooleanValuePropertyInfo
			With pi_DoNotCallFlag
				.Name = "DoNotCallFlag"
				.ColumnName = "DO_NOT_CALL_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Do Not Call Flag"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(pi_DoNotCallFlag)

			Dim pi_DoNotCallDate As New DateValuePropertyInfo
			With pi_DoNotCallDate
				.Name = "DoNotCallDate"
				.ColumnName = "DO_NOT_CALL_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Do Not Call Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_DoNotCallDate)

			Dim pi_UseForDigitalSubscriptionFlag As New BooleanValuePropertyInfo
			With pi_UseForDigitalSubscriptionFlag
				.Name = "UseForDigitalSubscriptionFlag"
				.ColumnName = "USE_FOR_DIGITAL_SUBSCRIPTION_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Use For Digital Subscription"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(pi_UseForDigitalSubscriptionFlag)

			Dim pi_WebMobileDirectory As New BooleanValuePropertyInfo
			With pi_WebMobileDirectory
				.Name = "WebMobileDirectory"
				.ColumnName = "WEB_MOBILE_DIRECTORY_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Web Mobile Directory"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(pi_WebMobileDirectory)

			' CommTypeCode is key position 3. Its lookup is given two literal parameters,
			' subsystem CUS and type COMM_TYPE.
			Dim pi_CommTypeCode As New CodePropertyInfo
			With pi_CommTypeCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Milerel
				.LookupName = "AppCodeLookup"
				.Name = "CommTypeCode"
				.ColumnName = "COMM_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Communication Type"
				.IsValueType = True
				.IsRequired = True
				' Read-only on update, like CommLocationCode: the code can be set when an item is
				' created but cannot be changed on an existing row. That keeps the key columns
				' stable.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.PropertySequenceNumber = 3
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "COMM_TYPE", False))
			End With
			objSchema.Add(pi_CommTypeCode)

			Dim pi_CommLocationCode As New CodePropertyInfo
			With pi_CommLocationCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Milerel
				.LookupName = "CommLocationCodeLookup"
				.Name = "CommLocationCode"
				.ColumnName = "COMM_LOCATION_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Location"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 4
				.PropertySequenceNumber = 4
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' Unlike the literal parameters of CommTypeCode, this parameter names the item's
				' own CommTypeCode property, with the flag set to True. So the location lookup is
				' tied to the communication type of the same item.
				.Parameters.Add(New CodeParameter("CommTypeCode", "CommTypeCode", True))
			End With
			objSchema.Add(pi_CommLocationCode)

			' CountryCode is an optional coded property with no key position. It is the join value
			' for the CountryInfo relationship further down.
			Dim pi_CountryCode As New CodePropertyInfo
			With pi_CountryCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Milerel
				.LookupName = "AppCountryLookup"
				.Name = "CountryCode"
				.ColumnName = "COUNTRY_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Country"
				.IsValueType = True
				.PropertySequenceNumber = 6
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_CountryCode)

			' From here to WebUserIdChanged the properties set no ColumnName, so they have no
			' column in CUS_COMMUNICATION. They hold values on the item only.
			Dim pi_CommTypeCodeInfo As New ObjectValuePropertyInfo
			With pi_CommTypeCodeInfo
				.Name = "CommTypeCodeInfo"
				.Type = GetType(GlobalDataCacheInfo.CachedApplicationCode)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comm Type Code Info"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_CommTypeCodeInfo)

			Dim pi_DoNotCallDateString As New StringValuePropertyInfo
			With pi_DoNotCallDateString
				.Name = "DoNotCallDateString"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DoNotCallDateString"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_DoNotCallDateString)

			Dim pi_InputPhoneNumber As New StringValuePropertyInfo
			With pi_InputPhoneNumber
				.Name = "InputPhoneNumber"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone Number"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_InputPhoneNumber)

			Dim pi_IsCommunicationValidated As New BooleanValuePropertyInfo
			With pi_IsCommunicationValidated
				.Name = "IsCommunicationValidated"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_IsCommunicationValidated)

			Dim pi_IsPhoneRecord As New BooleanValuePropertyInfo
			With pi_IsPhoneRecord
				.Name = "IsPhoneRecord"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "IsPhoneRecord"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_IsPhoneRecord)

			Dim pi_IsWebRecord As New BooleanValuePropertyInfo
			With pi_IsWebRecord
				.Name = "IsWebRecord"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "IsWebRecord"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_IsWebRecord)

			Dim pi_OutlookCode As New StringValuePropertyInfo
			With pi_OutlookCode
				.Name = "OutlookCode"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Outlook Code"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_OutlookCode)

			' SkipSave defaults to False for new items.
			Dim pi_SkipSave As New BooleanValuePropertyInfo
			With pi_SkipSave
				.Name = "SkipSave"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Skip Save"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(pi_SkipSave)

			Dim pi_WebPassword As New StringValuePropertyInfo
			With pi_WebPassword
				.Name = "WebPassword"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Password"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_WebPassword)

			Dim pi_WebUserID As New StringValuePropertyInfo
			With pi_WebUserID
				.Name = "WebUserID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "User ID"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_WebUserID)

			Dim pi_WebUserIdChanged As New BooleanValuePropertyInfo
			With pi_WebUserIdChanged
				.Name = "WebUserIdChanged"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Web user id changed"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(pi_WebUserIdChanged)

			' Links each communication to its history collection. All four key values are matched
			' and copied to the related rows, so history entries share the communication's full
			' key.
			Dim pi_CommHistories As New ListPropertyInfo
			With pi_CommHistories
				.Name = "CommHistories"
				.Type = GetType(CustomerInfo.CustomerCommunicationHistories)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(CustomerInfo.CustomerCommunicationHistories)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
				.Relationship.Add(New RelationshipPair("SubCustomerId","SubCustomerId",True,TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CommLocationCode","CommLocationCode",True,TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CommTypeCode","CommTypeCode",True,TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId","MasterCustomerId",True,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			objSchema.Add(pi_CommHistories)

			' Prerequisite link to at most one country, matched on CountryCode. DoNotCopy leaves
			' the country's code unchanged.
			Dim pi_CountryInfo As New ListPropertyInfo
			With pi_CountryInfo
				.Name = "CountryInfo"
				.Type = GetType(Generated.ApplicationInfo.ApplicationCountry)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Country information"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Generated.ApplicationInfo.ApplicationCountries)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("CountryCode","CountryCode",True,TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
			End With
			objSchema.Add(pi_CountryInfo)

			' Prerequisite link to at most one customer, matched on both customer ID parts. Those
			' values are copied across the relationship.
			Dim pi_CustomerInfo As New ListPropertyInfo
			With pi_CustomerInfo
				.Name = "CustomerInfo"
				.Type = GetType(Customer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "CustomerInfo"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("SubCustomerId","SubCustomerId",True,TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId","MasterCustomerId",True,TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			objSchema.Add(pi_CustomerInfo)

			' The schema takes effect only once it is added here, after every property has been
			' attached.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Shared method that returns the property descriptors of the concrete item type. If that
		''' type has a public static PropertyDescriptors method, including an inherited one found
		''' through FlattenHierarchy, its result is used; otherwise it falls back to
		''' TypeDescriptor.GetProperties.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerCommunication))
			' GetMethod throws AmbiguousMatchException if more than one public static overload
			' with this name is visible on the type.
			Dim descriptorMethod As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If descriptorMethod Is Nothing Then
				Return TypeDescriptor.GetProperties(itemType)
			Else
				' The static method is invoked with no target and no arguments, so it must take no
				' parameters. Its result is cast to PropertyDescriptorCollection.
				Return CType(descriptorMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
