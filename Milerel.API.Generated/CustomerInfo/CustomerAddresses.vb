' Typed collection of customer address records that maps onto the CUS_ADDRESS table through a
' schema built at runtime. InitializeClass records the list and item interface types and resolves
' their concrete API types. InitializeSchema then builds one Schema with a property description
' for every stored column, calculated value and related list, and registers it in Schemas. It
' names the schema from the list type unless a name is passed in. The typed members (indexer,
' Find, FindAll, Expand, Fill, Add, Remove) write a debug trace and forward to
' BusinessObjectCollection, casting results to CustomerAddress or CustomerAddresses so callers
' need no casts. The shared PropertyDescriptors function gives binding code the item's property
' descriptors without needing an instance of the collection.
Imports System.ComponentModel
Imports System.Reflection

Imports Milerel.API.Core
Imports TIMSS.Enumerations


Namespace CustomerInfo
	''' <summary>
	''' Serializable lets the collection travel through the serialization constructor below.
	''' Bindable and ListBindable mark it for data binding, so designers and grids can treat it as a
	''' bindable list of CustomerAddress rows.
	''' </summary>
	<Serializable(), Description("CustomerAddresses"), Bindable(True), ComponentModel.ListBindable(True)>
	Public Class CustomerAddresses
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger shared by all instances of this class. The methods here only use it for Debug
		''' entry and exit traces, so changing the log level does not change behaviour.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Parameterless constructor; all setup is left to the base class, which is where
		''' InitializeClass and InitializeSchema are expected to be reached from.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Builds the collection for a given user, organisation and organisation unit; the three
		''' strings are passed to the base unchanged and are not checked here.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds the collection under a named parent business object, the form used when this list
		''' hangs off another object.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor; the base restores state from the serialization info and
		''' context, so any field added here must also be handled by the base serialization or it is
		''' lost on the round trip.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
		ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		'----------------------------------------------------------------------------------------------------
		Protected Overrides Sub InitializeClass()
			' Sets the collection's identity. The _List and _Item interface types are stored
			' alongside the concrete types returned by Global.App.GetAPITypeForInterface, so the
			' concrete classes can be swapped without changing this code.
			_logger.Debug("Entering InitializeClass()")
			' Only fills in a default name; a name already given through the Name/ParentObject
			' constructor is kept.
			If Name.Length = 0 Then Name = "CustomerAddresses"
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' _List must be set before InitializeSchema runs, because the schema name falls back
			' to _List.FullName when no name is passed in.
			_List = GetType(CustomerAddresses)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerAddress)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Typed indexer that hides the base one so callers get a CustomerAddress directly.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAddress
			Get
				' Both bounds are checked, so with 3 items an index of 3 or -1 returns Nothing
				' instead of raising an out-of-range error; callers must test the result for
				' Nothing.
				If nIndex >= 0 And nIndex < MyBase.Count Then Return MyBase.Item(nIndex)

				' Returning Nothing rather than throwing means a bad index and an empty slot look
				' the same to the caller.
				Return Nothing 'value does not exist (or is not valid)
			End Get
		End Property

		''' <summary>
		''' Returns the first CustomerAddress for which Match is True, or Nothing when no item
		''' matches or the expanded list is empty.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerAddress)) As CustomerAddress
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAddress))")
			' The null check comes before Expand so a missing predicate fails fast without any
			' expansion work.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' The search runs over what Expand returns, not over Me directly, so its result
			' depends on the base Expand and the current Filter.
			Dim XpandedList As CustomerAddresses = Me.Expand
			' DirectCast raises InvalidCastException if any element is not a CustomerAddress; the
			' predicate stops being called at the first match because FirstOrDefault ends the
			' enumeration.
			Return XpandedList.Select(Function(obj) DirectCast(obj, CustomerAddress)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Returns every matching item in a new List, in the order the expanded collection yields
		''' them.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerAddress)) As List(Of CustomerAddress)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAddress))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' As in Find, the predicate is applied to the expanded collection rather than to the
			' current contents alone.
			Dim XpandedList As CustomerAddresses = Me.Expand
			' ToList builds a fresh list, so adding to or removing from the returned list does not
			' change this collection; with no matches it is empty, never Nothing.
			Return XpandedList.Select(Function(obj) DirectCast(obj, CustomerAddress)).Where(Function(obj) Match(obj)).ToList
		End Function

		''' <summary>
		''' Typed wrapper over the base Expand; the base result is returned as CustomerAddresses so
		''' Find and FindAll can use it directly.
		''' </summary>
		Public Overloads Function Expand() As CustomerAddresses
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Passes the given filter to the base Expand and returns its result typed as
		''' CustomerAddresses.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerAddresses
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' Same as the filtered Expand, with the append flag handed to the base unchanged; how
		''' append combines results is decided by the base.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As _
		CustomerAddresses

			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Loads the collection for one address id. For example Fill(42) resets the filter, adds
		''' CustomerAddressId = "42", and runs the parameterless Fill.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CustomerAddressId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerAddressId As Long)")
			' Reset must come first; without it conditions from an earlier fill would stay in the
			' filter and be combined with the new id.
			Filter.Reset()
			' The filter takes a string value, so the Long id is turned into its decimal text with
			' CStr.
			Filter.Add("CustomerAddressId", CStr(CustomerAddressId))
			' The base Fill is the one that actually reads rows, using the filter just built.
			Fill()
		End Sub

		''' <summary>
		''' Adds an existing CustomerAddress and returns Count - 1 taken after the base Add. With 3
		''' items before the call the result is 3, which is the new item's index when the base
		''' appends at the end.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As CustomerAddress) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAddress)")
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Asks the base to create and add a new item and returns it typed as CustomerAddress, so
		''' callers can fill its properties right away.
		''' </summary>
		Public Overridable Overloads Function Add() As CustomerAddress
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return MyBase.Add()
		End Function

		''' <summary>
		''' Removes the given address through the base; what happens to a row already saved is
		''' decided by the base Remove.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As CustomerAddress)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAddress)")
			MyBase.Remove(Item)
		End Sub


		'----------------------------------------------------------------------------------------------------
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
		Optional ByVal strItemCaption As String = "")

			' Builds the metadata that drives mapping, validation and lookups for CUS_ADDRESS.
			' Each property info gets a name, database column, .NET type, caption and limits, and
			' is then added to objSchema. The order of objSchema.Add calls is the order properties
			' are registered.
			_logger.Debug("Entering InitializeSchema")

			' A new Schema is built on every call; it only takes effect once it is added to
			' Schemas at the end.
			Dim objSchema As Schema = New Schema

			' An explicit strFullName wins; otherwise the schema is named after _List, which
			' InitializeClass must already have set or the FullName access fails.
			If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
			' The default caption names one row, while the table name below names the storage.
			If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Customer Address"
			' Every property below that has a ColumnName maps to a column of this table; those
			' without one are calculated values or related lists.
			objSchema.TableName = "CUS_ADDRESS"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' All property infos are created up front and configured one by one below; the
			' specialised classes (Long, String, Integer, Boolean, Date, Decimal, Code, Object,
			' List) choose how each value is typed and checked.
			Dim objCustomerAddressIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
			Dim objMasterCustomerIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objSubCustomerIdPropertyInfo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
			Dim objAddress1PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objAddress2PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objAddress3PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objAddress4PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objCityPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objStatePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objPostalCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objCountryDescriptionPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objCountyPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objFormattedAddressPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objOneTimeUseFlagPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			Dim objPostalCarrierRoutePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objPostalDeliveryPointPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objCongressionalDistrictPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objSchoolDistrictPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objCommissionDistrictPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objWardDistrictPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objAssemblyDistrictPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objAddedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objAddedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
			Dim objChangedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objChangedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
			Dim objConcurrencyIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
			Dim objValidatedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objValidatedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
			Dim objFIPSCountyNumberPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objUSLotCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objUSLotSequencePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objUSLotHexPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objDPVFootnoteCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objIsDefaultCountryCodePropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			Dim objLatitudePropertyInfo As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			Dim objLongitudePropertyInfo As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			Dim objDPVMailCanBeDeliveredFlagPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objDPVVacantFlagPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objFormattedCityStatePostalPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objCountryCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
			Dim objAddressStatusCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
			Dim objPostalOverrideCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
			Dim objPostalErrorCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
			Dim objRDICodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
			Dim objDPVStatusCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
			Dim objDPVCMRACodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
			Dim objAddressChangeDatePropertyInfo As ObjectValuePropertyInfo = New ObjectValuePropertyInfo
			Dim objCanAddressFieldsBeMarkedRequiredPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			Dim objCanEditPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			Dim objDPVFootnotePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
			Dim objIsAddressValidatedPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			Dim objIsAddressValidationAutoRespondPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			Dim objCustomerAddressStructuresPropertyInfo As ListPropertyInfo = New ListPropertyInfo
			Dim objCustomerAddressStructuresAllPropertyInfo As ListPropertyInfo = New ListPropertyInfo
			Dim objCustomerInformationPropertyInfo As ListPropertyInfo = New ListPropertyInfo
			Dim objDetailsPropertyInfo As ListPropertyInfo = New ListPropertyInfo


			'************************************
			'*** CustomerAddressId 
			With objCustomerAddressIdPropertyInfo
				.Name = "CustomerAddressId"
				.ColumnName = "CUS_ADDRESS_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address ID"
				.IsValueType = True
				.IsRequired = True
				' KeyPosition 1 is set only on CustomerAddressId, so this single column is the key
				' of the table as far as this schema is concerned.
				.KeyPosition = 1
				.PropertySequenceNumber = 1
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The id range is 0 to 999999999999, twelve digits, which fits within a Long.
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objCustomerAddressIdPropertyInfo)

			'************************************
			'*** MasterCustomerId 
			With objMasterCustomerIdPropertyInfo
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer ID"
				.IsValueType = True
				.IsRequired = True
				.PropertySequenceNumber = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The customer id length comes from the cached CUS / CUSTOMER_ID_LENGTH
				' application parameter at schema build time; CInt raises an exception if that
				' value is not a number, so a bad parameter stops schema creation.
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(objMasterCustomerIdPropertyInfo)

			'************************************
			'*** SubCustomerId 
			With objSubCustomerIdPropertyInfo
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.PropertySequenceNumber = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The sub id is limited to 0 through 999, so a value of 1000 is outside the
				' declared range.
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(objSubCustomerIdPropertyInfo)

			'************************************
			'*** Address1 
			With objAddress1PropertyInfo
				.Name = "Address1"
				.ColumnName = "ADDRESS_1"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address 1"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Only Address1 sets MinLength 0 explicitly; all four address lines share the
				' ADDRESS_LINE type ref and an 80 character limit.
				.MinLength = 0
				.MaxLength = 80
			End With
			objSchema.Add(objAddress1PropertyInfo)

			'************************************
			'*** Address2 
			With objAddress2PropertyInfo
				.Name = "Address2"
				.ColumnName = "ADDRESS_2"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address 2"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 80
			End With
			objSchema.Add(objAddress2PropertyInfo)

			'************************************
			'*** Address3 
			With objAddress3PropertyInfo
				.Name = "Address3"
				.ColumnName = "ADDRESS_3"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address 3"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 80
			End With
			objSchema.Add(objAddress3PropertyInfo)

			'************************************
			'*** Address4 
			With objAddress4PropertyInfo
				.Name = "Address4"
				.ColumnName = "ADDRESS_4"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address 4"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 80
			End With
			objSchema.Add(objAddress4PropertyInfo)

			'************************************
			'*** City 
			With objCityPropertyInfo
				.Name = "City"
				.ColumnName = "CITY"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 40
			End With
			objSchema.Add(objCityPropertyInfo)

			'************************************
			'*** State 
			With objStatePropertyInfo
				.Name = "State"
				.ColumnName = "STATE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' State, City and County all use the ADDRESS_CITY type ref, each with a 40
				' character limit.
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 40
			End With
			objSchema.Add(objStatePropertyInfo)

			'************************************
			'*** PostalCode 
			With objPostalCodePropertyInfo
				.Name = "PostalCode"
				.ColumnName = "POSTAL_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Postal Code"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "POSTAL_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 15
			End With
			objSchema.Add(objPostalCodePropertyInfo)

			'************************************
			'*** CountryDescription 
			With objCountryDescriptionPropertyInfo
				.Name = "CountryDescription"
				.ColumnName = "COUNTRY_DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' Columns without a named domain use the plain varchar type ref, with MaxLength
				' carrying the size limit.
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 40
			End With
			objSchema.Add(objCountryDescriptionPropertyInfo)

			'************************************
			'*** County 
			With objCountyPropertyInfo
				.Name = "County"
				.ColumnName = "COUNTY"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "County"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 40
			End With
			objSchema.Add(objCountyPropertyInfo)

			'************************************
			'*** FormattedAddress *ReadOnly*ReadOnlyOnInsert* 
			With objFormattedAddressPropertyInfo
				.Name = "FormattedAddress"
				.ColumnName = "FORMATTED_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Formatted Address"
				.IsValueType = True
				' Marked read-only on insert, so this text is not taken from the caller when a new
				' row is created.
				.IsReadOnly.OnInsert = True
				' Only a few properties carry a PropertySequenceNumber (1, 2, 3, 7 and 10 here);
				' the rest are left unsequenced.
				.PropertySequenceNumber = 7
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 400
			End With
			objSchema.Add(objFormattedAddressPropertyInfo)

			'************************************
			'*** OneTimeUseFlag 
			With objOneTimeUseFlagPropertyInfo
				.Name = "OneTimeUseFlag"
				.ColumnName = "ONE_TIME_USE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "One Time Use"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objOneTimeUseFlagPropertyInfo)

			'************************************
			'*** PostalCarrierRoute 
			With objPostalCarrierRoutePropertyInfo
				.Name = "PostalCarrierRoute"
				.ColumnName = "POSTAL_CARRIER_ROUTE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Postal Carrier Route"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Size limits here are small fixed widths: 4 characters for the carrier route, 6
				' for the delivery point.
				.MaxLength = 4
			End With
			objSchema.Add(objPostalCarrierRoutePropertyInfo)

			'************************************
			'*** PostalDeliveryPoint 
			With objPostalDeliveryPointPropertyInfo
				.Name = "PostalDeliveryPoint"
				.ColumnName = "POSTAL_DELIVERY_POINT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Delivery Point"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 6
			End With
			objSchema.Add(objPostalDeliveryPointPropertyInfo)

			'************************************
			'*** CongressionalDistrict 
			With objCongressionalDistrictPropertyInfo
				.Name = "CongressionalDistrict"
				.ColumnName = "CONGRESSIONAL_DISTRICT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Congressional District"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			objSchema.Add(objCongressionalDistrictPropertyInfo)

			'************************************
			'*** SchoolDistrict 
			With objSchoolDistrictPropertyInfo
				.Name = "SchoolDistrict"
				.ColumnName = "SCHOOL_DISTRICT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "School District"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			objSchema.Add(objSchoolDistrictPropertyInfo)

			'************************************
			'*** CommissionDistrict 
			With objCommissionDistrictPropertyInfo
				.Name = "CommissionDistrict"
				.ColumnName = "COMMISSION_DISTRICT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Commission District"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			objSchema.Add(objCommissionDistrictPropertyInfo)

			'************************************
			'*** WardDistrict 
			With objWardDistrictPropertyInfo
				.Name = "WardDistrict"
				.ColumnName = "WARD_DISTRICT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Ward District"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			objSchema.Add(objWardDistrictPropertyInfo)

			'************************************
			'*** AssemblyDistrict 
			With objAssemblyDistrictPropertyInfo
				.Name = "AssemblyDistrict"
				.ColumnName = "ASSEMBLY_DISTRICT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Assembly District"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			objSchema.Add(objAssemblyDistrictPropertyInfo)

			'************************************
			'*** AddedBy 
			With objAddedByPropertyInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(objAddedByPropertyInfo)

			'************************************
			'*** AddedOn 
			With objAddedOnPropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objAddedOnPropertyInfo)

			'************************************
			'*** ChangedBy 
			With objChangedByPropertyInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(objChangedByPropertyInfo)

			'************************************
			'*** ChangedOn 
			With objChangedOnPropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objChangedOnPropertyInfo)

			'************************************
			'*** ConcurrencyId 
			With objConcurrencyIdPropertyInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objConcurrencyIdPropertyInfo)

			'************************************
			'*** ValidatedBy 
			With objValidatedByPropertyInfo
				.Name = "ValidatedBy"
				.ColumnName = "VALIDATED_BY"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Validated By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			objSchema.Add(objValidatedByPropertyInfo)

			'************************************
			'*** ValidatedOn 
			With objValidatedOnPropertyInfo
				.Name = "ValidatedOn"
				.ColumnName = "VALIDATED_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Validated On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objValidatedOnPropertyInfo)

			'************************************
			'*** FIPSCountyNumber 
			With objFIPSCountyNumberPropertyInfo
				.Name = "FIPSCountyNumber"
				.ColumnName = "FIPS_COUNTY_NUMBER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "FIPS County Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 6
			End With
			objSchema.Add(objFIPSCountyNumberPropertyInfo)

			'************************************
			'*** USLotCode 
			With objUSLotCodePropertyInfo
				.Name = "USLotCode"
				.ColumnName = "US_LOT_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "US Lot Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 6
			End With
			objSchema.Add(objUSLotCodePropertyInfo)

			'************************************
			'*** USLotSequence 
			With objUSLotSequencePropertyInfo
				.Name = "USLotSequence"
				.ColumnName = "US_LOT_SEQUENCE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "US Lot Sequence"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 4
			End With
			objSchema.Add(objUSLotSequencePropertyInfo)

			'************************************
			'*** USLotHex 
			With objUSLotHexPropertyInfo
				.Name = "USLotHex"
				.ColumnName = "US_LOT_HEX"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "US Lot Hex"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 4
			End With
			objSchema.Add(objUSLotHexPropertyInfo)

			'************************************
			'*** DPVFootnoteCode 
			With objDPVFootnoteCodePropertyInfo
				.Name = "DPVFootnoteCode"
				.ColumnName = "DPV_FOOTNOTE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "DPV Footnote"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 400
			End With
			objSchema.Add(objDPVFootnoteCodePropertyInfo)

			'************************************
			'*** IsDefaultCountryCode 
			With objIsDefaultCountryCodePropertyInfo
				.Name = "IsDefaultCountryCode"
				.ColumnName = "IS_DEFAULT_COUNTRY_CODE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Is Default Country Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objIsDefaultCountryCodePropertyInfo)

			'************************************
			'*** Latitude 
			With objLatitudePropertyInfo
				.Name = "Latitude"
				.ColumnName = "LATITUDE"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Latitude"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "decimal"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Latitude and Longitude accept decimal values from -360 through 360 inclusive.
				.MinValue = -360
				.MaxValue = 360
			End With
			objSchema.Add(objLatitudePropertyInfo)

			'************************************
			'*** Longitude 
			With objLongitudePropertyInfo
				.Name = "Longitude"
				.ColumnName = "LONGITUDE"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Longitude"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "decimal"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -360
				.MaxValue = 360
			End With
			objSchema.Add(objLongitudePropertyInfo)

			'************************************
			'*** DPVMailCanBeDeliveredFlag 
			With objDPVMailCanBeDeliveredFlagPropertyInfo
				.Name = "DPVMailCanBeDeliveredFlag"
				.ColumnName = "DPV_MAIL_CAN_BE_DELIVERED_FLAG"
				' Typed as String while using the YES_NO type ref, so callers get the stored text
				' rather than a Boolean, unlike OneTimeUseFlag which is typed Boolean.
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "DPV Mail Can Be Delivered"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objDPVMailCanBeDeliveredFlagPropertyInfo)

			'************************************
			'*** DPVVacantFlag 
			With objDPVVacantFlagPropertyInfo
				.Name = "DPVVacantFlag"
				.ColumnName = "DPV_VACANT_FLAG"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "DPV Vacant"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objDPVVacantFlagPropertyInfo)

			'************************************
			'*** FormattedCityStatePostal *ReadOnly*ReadOnlyOnInsert* 
			With objFormattedCityStatePostalPropertyInfo
				.Name = "FormattedCityStatePostal"
				.ColumnName = "FORMATTED_CITY_STATE_POSTAL"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Formatted City State Postal"
				.IsValueType = True
				' Read-only on insert, like FormattedAddress, with a 100 character limit.
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 100
			End With
			objSchema.Add(objFormattedCityStatePostalPropertyInfo)

			'************************************
			'*** CountryCode 
			With objCountryCodePropertyInfo
				' Country codes are looked up through the custom AppCountryLookup, while the other
				' code properties below all use AppCodeLookup.
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCountryLookup"
				.Name = "CountryCode"
				.ColumnName = "COUNTRY_CODE"
				.Type = GetType(String)
				' PropertyTypeEnum.Code marks a value whose allowed entries come from a lookup
				' rather than free text.
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Country"
				.IsValueType = True
				.IsRequired = True
				.PropertySequenceNumber = 10
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objCountryCodePropertyInfo)

			'************************************
			'*** AddressStatusCode 
			With objAddressStatusCodePropertyInfo
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "AddressStatusCode"
				.ColumnName = "ADDRESS_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Address Status"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The Subsystem and Type parameters pick which code list AppCodeLookup serves;
				' here CUS and ADDRESS_STATUS, and each later code property passes CUS with its
				' own type.
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "ADDRESS_STATUS", False))
			End With
			objSchema.Add(objAddressStatusCodePropertyInfo)

			'************************************
			'*** PostalOverrideCode 
			With objPostalOverrideCodePropertyInfo
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "PostalOverrideCode"
				.ColumnName = "POSTAL_OVERRIDE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Postal Override Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "POSTAL_OVERRIDE", False))
			End With
			objSchema.Add(objPostalOverrideCodePropertyInfo)

			'************************************
			'*** PostalErrorCode 
			With objPostalErrorCodePropertyInfo
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "PostalErrorCode"
				.ColumnName = "POSTAL_ERROR_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Postal Error Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "POSTAL_ERROR", False))
			End With
			objSchema.Add(objPostalErrorCodePropertyInfo)

			'************************************
			'*** RDICode 
			With objRDICodePropertyInfo
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "RDICode"
				.ColumnName = "RDI"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "RDI"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "RDI", False))
			End With
			objSchema.Add(objRDICodePropertyInfo)

			'************************************
			'*** DPVStatusCode 
			With objDPVStatusCodePropertyInfo
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "DPVStatusCode"
				.ColumnName = "DPV_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "DPV Status"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "DPV", False))
			End With
			objSchema.Add(objDPVStatusCodePropertyInfo)

			'************************************
			'*** DPVCMRACode 
			With objDPVCMRACodePropertyInfo
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "AppCodeLookup"
				.Name = "DPVCMRACode"
				.ColumnName = "DPV_CMRA_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "DPV CMRA"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "CMRA", False))
			End With
			objSchema.Add(objDPVCMRACodePropertyInfo)

			'************************************
			'*** AddressChangeDate (Calculated)
			With objAddressChangeDatePropertyInfo
				' Calculated property: it has no ColumnName, so it is not mapped to a column of
				' CUS_ADDRESS, and it is described with a generic object property info typed as
				' DateTime.
				.Name = "AddressChangeDate"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address Change Date"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objAddressChangeDatePropertyInfo)

			'************************************
			'*** CanAddressFieldsBeMarkedRequired (Calculated)
			With objCanAddressFieldsBeMarkedRequiredPropertyInfo
				.Name = "CanAddressFieldsBeMarkedRequired"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Can Address Fields Be Marked Required"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objCanAddressFieldsBeMarkedRequiredPropertyInfo)

			'************************************
			'*** CanEdit 
			With objCanEditPropertyInfo
				.Name = "CanEdit"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Can Address Fields be modified"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' CanEdit, IsAddressValidated and IsAddressValidationAutoRespond default to False;
				' the other calculated properties set no default here.
				.DefaultValue = False
			End With
			objSchema.Add(objCanEditPropertyInfo)

			'************************************
			'*** DPVFootnote (Calculated)
			With objDPVFootnotePropertyInfo
				.Name = "DPVFootnote"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "DPV Footnote"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objDPVFootnotePropertyInfo)

			'************************************
			'*** IsAddressValidated (Calculated)
			With objIsAddressValidatedPropertyInfo
				.Name = "IsAddressValidated"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Is Address Validated"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objIsAddressValidatedPropertyInfo)

			'************************************
			'*** IsAddressValidationAutoRespond (Calculated)
			With objIsAddressValidationAutoRespondPropertyInfo
				.Name = "IsAddressValidationAutoRespond"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Is Address Validation Auto Respond Set"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objIsAddressValidationAutoRespondPropertyInfo)

			'************************************
			'***  CustomerAddressStructures 
			With objCustomerAddressStructuresPropertyInfo
				' Related list of address structures; marked Private, so it is not part of the
				' public surface like Details and CustomerInformation are.
				.Name = "CustomerAddressStructures"
				.Type = GetType(CustomerAddressStructures)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer Address Structures"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.Relationship.TargetCollectionInterface = GetType(CustomerAddressStructures)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
				' The relationship matches on CountryCode only, linking an address to the
				' structures for its country, and copies that value across.
				.Relationship.Add(New RelationshipPair("CountryCode", "CountryCode", True, ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objCustomerAddressStructuresPropertyInfo)

			'************************************
			'***  CustomerAddressStructuresAll 
			With objCustomerAddressStructuresAllPropertyInfo
				' Declares the same target collection as CustomerAddressStructures but with no
				' relationship pair, so no key is matched or copied for this list.
				.Name = "CustomerAddressStructuresAll"
				.Type = GetType(CustomerAddressStructures)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer Address Structures All"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.Relationship.TargetCollectionInterface = GetType(CustomerAddressStructures)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
			End With
			objSchema.Add(objCustomerAddressStructuresAllPropertyInfo)

			'************************************
			'***  CustomerInformation 
			With objCustomerInformationPropertyInfo
				.Name = "CustomerInformation"
				.Type = GetType(Customer)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The relationship's target is the Customers collection while the property type is
				' a single Customer; it joins on both MasterCustomerId and SubCustomerId.
				.Relationship.TargetCollectionInterface = GetType(Customers)
				.Relationship.MinOccurs = 0
				' MaxOccurs is 1 here, against 0 on the other related lists in this schema.
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objCustomerInformationPropertyInfo)

			'************************************
			'***  Details 
			With objDetailsPropertyInfo
				.Name = "Details"
				.Type = GetType(CustomerAddressDetails)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer Address Details"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(CustomerAddressDetails)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
				' Details joins on three keys; the third argument is True only for
				' CustomerAddressId and False for the two customer ids, and all three pairs copy
				' their value.
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", False, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CustomerAddressId", "CustomerAddressId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", False, ValuePropogationFlags.Copy))
			End With
			objSchema.Add(objDetailsPropertyInfo)


			' Registering the schema is the last step; until this line none of the property
			' definitions above are visible through Schemas.
			Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>
		''' Shared helper that gives the property descriptors of the concrete CustomerAddress type,
		''' for example to build binding columns before any item exists.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Works on the concrete API type, not the interface, so descriptors reflect whatever
			' class is registered for CustomerAddress.
			Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerAddress))
			' Looks for a public static PropertyDescriptors method on that type, including ones
			' inherited from base classes because of FlattenHierarchy.
			Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

			' When the type defines no such method, the descriptors come from standard
			' TypeDescriptor reflection over the type's public properties instead.
			If objMethod Is Nothing Then
				Return TypeDescriptor.GetProperties(objType)
			End If
			' The static method is invoked with no target and no arguments; DirectCast raises
			' InvalidCastException if it returns anything other than a
			' PropertyDescriptorCollection.
			Return DirectCast(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End Function

	End Class 'CustomerAddresses
End Namespace
