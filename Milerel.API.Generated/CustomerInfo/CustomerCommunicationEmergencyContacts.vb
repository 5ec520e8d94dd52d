' Holds customer communication emergency contact records as a typed collection over the base
' business-object collection. The constructors forward to the base, InitializeClass binds the list
' and item types, and InitializeSchema maps each property to a column of
' CUS_COMM_EMERGENCY_CONTACT with its limits, code lookups and two relationships. Find and FindAll
' expand the collection, cast each element to the item type and then apply the caller's predicate,
' while Fill narrows the shared Filter to one id before loading. InitializeSchema reads _List, so
' InitializeClass must have set it first.
Imports System.ComponentModel
Imports Milerel.API.Core

Imports Milerel.Logging

Namespace CustomerInfo
	<Serializable()> _
	<Description("CustomerCommunicationEmergencyContacts")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class CustomerCommunicationEmergencyContacts
		Inherits BusinessObjectCollection

		''' <summary>
		''' Backing field for IsRecordsExist. It is Friend, so code elsewhere in the assembly can
		''' set it without going through the overridable property.
		''' </summary>
		Friend _IsRecordsExist As Boolean
		''' <summary>
		''' One logger is shared by all instances of this collection, since it is Shared and
		''' ReadOnly.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' Parameterless constructor that leaves all setup to the base class.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization-unit identifiers unchanged to the base
		''' constructor.
		''' </summary>
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		''' <summary>
		''' Creates the collection under a named parent business object, passing both values
		''' straight to the base.
		''' </summary>
		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor that goes with the Serializable attribute. The runtime calls
		''' it with the stored info and context, and it hands both to the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the collection's identity: a default Name, the namespace enum value, and the list
		''' and item types together with their resolved runtime types.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			'If Name has not been assigned, then use list name as Name
			If (Me.Name.Length = 0) Then Me.Name = "CustomerCommunicationEmergencyContacts"

			' Tags the collection with the CustomerInfo namespace value.
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

			' InitializeSchema later reads _List.FullName as the default schema name. If _List
			' were still Nothing at that point, the call would throw.
			_List = GetType(Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContacts)
			' Resolves the runtime type for the list interface. _ItemType is resolved the same way
			' from _Item on the following lines.
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContact)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Typed indexer that returns Nothing instead of throwing for an out-of-range index. For
		''' example, with Count = 2, indexes 0 and 1 return items, while 2 or -1 return Nothing.
		''' </summary>
		Default Public ReadOnly Property Item(nIndex As Integer) As CustomerCommunicationEmergencyContact
			Get
				If (nIndex >= 0) And (nIndex < MyBase.Count) Then
					Return CType(MyBase.Item(nIndex), CustomerCommunicationEmergencyContact)
				End If
				Return Nothing
			End Get
		End Property

		'Find and FindAll
		Shadows Function Find(Match As Predicate(Of CustomerCommunicationEmergencyContact)) As CustomerCommunicationEmergencyContact
			' Returns the first expanded element that satisfies Match, or Nothing when none does,
			' because FirstOrDefault is used.
			_logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of CustomerCommunicationEmergencyContact))")

			' The null check runs before Expand, so a missing predicate fails at once and nothing
			' is expanded.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			
			' Each expanded element is converted with CType to the item type. An element of any
			' other type makes the conversion throw before the predicate sees it.
			Return (Expand().Select(Function(obj As BusinessObject) CType(obj, CustomerCommunicationEmergencyContact)).Where(Function(obj As CustomerCommunicationEmergencyContact) Match(obj)).FirstOrDefault())
		End Function

		''' <summary>
		''' Same pipeline as Find, but it collects every match into a new List. If nothing matches,
		''' the list is empty, never Nothing.
		''' </summary>
		Shadows Function FindAll(Match As Predicate(Of CustomerCommunicationEmergencyContact)) As List(Of CustomerCommunicationEmergencyContact)
			_logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of CustomerCommunicationEmergencyContact))")
			
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			
			Return Expand().Select(Function(obj As BusinessObject) CType(obj, CustomerCommunicationEmergencyContact)).Where(Function(obj As CustomerCommunicationEmergencyContact) Match(obj)).ToList()
		End Function

    ' Methods
    Public Shadows Function Expand() As CustomerCommunicationEmergencyContacts
			' Shadows the base Expand so callers get this typed collection back. All the work is
			' done by the base.
			_logger.Debug(BusinessContext,"Executing Expand()")
			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Expands using the given filter by passing it directly to the base overload.
		''' </summary>
		Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter) As CustomerCommunicationEmergencyContacts
			_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' Passes both the filter and the append flag to the base. Only the return type differs
		''' from the base method.
		''' </summary>
		Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter, append As Boolean) As CustomerCommunicationEmergencyContacts
			_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function
		 
		 'Fill Functions
		Public Overridable Overloads Sub Fill(CustomerCommunicationEmergencyContactId As Long)
			' Loads the single record whose key equals the given id.
			_logger.Debug(BusinessContext,"Executing Fill(ByVal CustomerCommunicationEmergencyContactId As Long)")

			' Reset clears any earlier conditions on the shared Filter, so only the id condition
			' added next applies when Fill runs.
			Me.Filter.Reset()
			Me.Filter.Add("CustomerCommunicationEmergencyContactId", CustomerCommunicationEmergencyContactId)
			Me.Fill()
		End Sub

		'Add to Collection
		Public Overridable Overloads Function Add(Item As Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContact) As Integer
			' Adds an existing item and returns its index as Count - 1. For example, a collection
			' going from 3 to 4 items returns 3.
			_logger.Debug(BusinessContext,"Execuint Add(ByVal Item As CustomerInfo.CustomerCommunicationEmergencyContact)")

			MyBase.Add(CType(Item, BusinessObject))
			Return Me.Count - 1
		End Function

		Public Overridable Overloads Function Add() As CustomerCommunicationEmergencyContact
			' Returns whatever the base parameterless Add produces, typed as the item.
			_logger.Debug(BusinessContext,"Executing Add()")

			Return MyBase.Add
		End Function
 
		Public Overridable Sub Remove(Item As Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContact)
			' Removes the item by converting it to BusinessObject and passing it to the base
			' Remove.
			_logger.Debug(BusinessContext,"Executing Remove(ByVal Item As CustomerInfo.CustomerCommunicationEmergencyContact)")

			MyBase.Remove(CType(Item,BusinessObject))
		End Sub

		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			' Builds one Schema that describes every property of the item, then registers it in
			' Schemas. A caller may override the schema name and item caption.
			_logger.Debug("Entering InitializeSchema")

			'create a schema object
			Dim Schema As New Milerel.API.Core.Schema()

			'define the name for the collection
			If Not String.IsNullOrEmpty(strFullName) Then
				' A caller-supplied name wins. Both Nothing and an empty string fall through to
				' the default below.
				Schema.Name = strFullName
			Else
				' The default name is the full type name of the list type set in InitializeClass.
				Schema.Name = _List.FullName
			End If

			'assign in ItemCaption in the schema for the collection
			If Not String.IsNullOrEmpty(strItemCaption) Then
				' Same rule as the name: a non-empty caption overrides the default caption.
				Schema.ItemCaption = strItemCaption
			Else
				Schema.ItemCaption = "Customer Communication Emergency Contact"
			End If

			'define the source table for the collection
			Schema.TableName = "CUS_COMM_EMERGENCY_CONTACT"
			' Search and object-type settings that apply to the whole collection, not to any
			' single property.
			Schema.UsePrimarySearchGroup = True
			Schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
			'define properties for the collection			
			'BooleanValuePropertyInfo for DRATATIXAuthorizeToPickupFlag
			Dim BooleanValuePropertyInfoDRATATIXAuthorizeToPickupFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
			With BooleanValuePropertyInfoDRATATIXAuthorizeToPickupFlag
				.Name = "DRATATIXAuthorizeToPickupFlag"
				.ColumnName = "USR_Y_AUTHORIZE_TO_PICKUP_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Authorize To Pickup"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' A YES_NO flag stored in the USR_Y_AUTHORIZE_TO_PICKUP_FLAG column. New items
				' start with the default False.
				.TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = False
				
			End With
			Schema.Add(BooleanValuePropertyInfoDRATATIXAuthorizeToPickupFlag)
			'StringValuePropertyInfo for DRATATIXDriverLicense
			Dim StringValuePropertyInfoDRATATIXDriverLicense As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoDRATATIXDriverLicense
				.Name = "DRATATIXDriverLicense"
				.ColumnName = "USR_Y_DRIVER_LICENSE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Driver License"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				' Length bounds for this string run from 0 to 50 characters. The phone-number
				' strings that follow allow up to 100.
				.MinLength = CType(0, Int32)
				.MaxLength = CType(50, Int32)
			End With
			Schema.Add(StringValuePropertyInfoDRATATIXDriverLicense)
			'StringValuePropertyInfo for DRATATIXPhoneNumber1
			Dim StringValuePropertyInfoDRATATIXPhoneNumber1 As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoDRATATIXPhoneNumber1
				.Name = "DRATATIXPhoneNumber1"
				.ColumnName = "USR_PHONE_NUMBER_1"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				.MaxLength = CType(100, Int32)
			End With
			Schema.Add(StringValuePropertyInfoDRATATIXPhoneNumber1)
			'StringValuePropertyInfo for DRATATIXPhoneNumber2
			Dim StringValuePropertyInfoDRATATIXPhoneNumber2 As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoDRATATIXPhoneNumber2
				.Name = "DRATATIXPhoneNumber2"
				.ColumnName = "USR_PHONE_NUMBER_2"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				.MaxLength = CType(100, Int32)
			End With
			Schema.Add(StringValuePropertyInfoDRATATIXPhoneNumber2)
			'LongValuePropertyInfo for DRATATIXSeqNumber
			Dim LongValuePropertyInfoDRATATIXSeqNumber As New Milerel.API.Core.LongValuePropertyInfo()
			With LongValuePropertyInfoDRATATIXSeqNumber
				.Name = "DRATATIXSeqNumber"
				.ColumnName = "USR_Y_SEQ_NO"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Cmt Y Seq Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' New items get 0, which is also the lower bound set below. The upper bound is
				' twelve nines, 999999999999.
				.DefaultValue = 0
				
				.MinValue = CType(0, Int64)
				.MaxValue = CType(999999999999, Int64)
			End With
			Schema.Add(LongValuePropertyInfoDRATATIXSeqNumber)
			'LongValuePropertyInfo for CustomerCommunicationEmergencyContactId
			Dim LongValuePropertyInfoCustomerCommunicationEmergencyContactId As New Milerel.API.Core.LongValuePropertyInfo()
			With LongValuePropertyInfoCustomerCommunicationEmergencyContactId
				.Name = "CustomerCommunicationEmergencyContactId"
				.ColumnName = "CUS_COMMUNICATION_EMERGENCY_CONTACT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Customer Communication Emergency Contact Id"
				' The key is auto-numbered, required, and read-only on update, so it cannot change
				' once the record is saved. Key position 1 makes it the first key component.
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' The DRATATIXChildPickup relationship copies this value into each child's
				' DRATATIXCustomerCommunicationEmergencyContactId, so the key must be set before
				' children are linked.
				.KeyPosition = CType(1, Int32)
				' This is the only property in the schema whose IsNumberGeneratedUpfront is True;
				' every other value property sets it to False.
				.IsNumberGeneratedUpfront = True
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinValue = CType(0, Int64)
				.MaxValue = CType(999999999999, Int64)
			End With
			Schema.Add(LongValuePropertyInfoCustomerCommunicationEmergencyContactId)
			'StringValuePropertyInfo for MasterCustomerId
			Dim StringValuePropertyInfoMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				' The customer key parts MasterCustomerId and SubCustomerId are required and
				' read-only on update, because they tie the record to its customer.
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				' The maximum length is not fixed. It is read from the cached CUS application
				' parameter CUSTOMER_ID_LENGTH each time the schema is built, using a fresh
				' BusinessContext, and then converted to Int32.
				.MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Int32)
			End With
			Schema.Add(StringValuePropertyInfoMasterCustomerId)
			'IntegerValuePropertyInfo for SubCustomerId
			Dim IntegerValuePropertyInfoSubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo()
			With IntegerValuePropertyInfoSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' New items get sub-customer id 0, within the 0 to 999 range set here.
				.DefaultValue = CType(0, Int32)
				.MinValue = CType(0, Int32)
				.MaxValue = CType(999, Int32)
			End With
			Schema.Add(IntegerValuePropertyInfoSubCustomerId)
			'IntegerValuePropertyInfo for Priority
			Dim IntegerValuePropertyInfoPriority As New Milerel.API.Core.IntegerValuePropertyInfo()
			With IntegerValuePropertyInfoPriority
				.Name = "Priority"
				.ColumnName = "PRIORITY"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Priority"
				.IsValueType = True
				' Priority is required but has no default, so a new item needs a value in the
				' range 0 to 999 to satisfy the schema.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinValue = CType(0, Int32)
				.MaxValue = CType(999, Int32)
			End With
			Schema.Add(IntegerValuePropertyInfoPriority)
			'StringValuePropertyInfo for PhoneNumber
			Dim StringValuePropertyInfoPhoneNumber As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoPhoneNumber
				.Name = "PhoneNumber"
				.ColumnName = "PHONE_NUMBER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Contact Number"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				.MaxLength = CType(100, Int32)
			End With
			Schema.Add(StringValuePropertyInfoPhoneNumber)
			'StringValuePropertyInfo for EmergencyContactName
			Dim StringValuePropertyInfoEmergencyContactName As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoEmergencyContactName
				.Name = "EmergencyContactName"
				.ColumnName = "EMERGENCY_CONTACT_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Contact Name"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				' Contact names are limited to 80 characters. Comments, on the next property, are
				' limited to 100.
				.MaxLength = CType(80, Int32)
			End With
			Schema.Add(StringValuePropertyInfoEmergencyContactName)
			'StringValuePropertyInfo for Comments
			Dim StringValuePropertyInfoComments As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoComments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_SHORT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				.MaxLength = CType(100, Int32)
			End With
			Schema.Add(StringValuePropertyInfoComments)
			'StringValuePropertyInfo for AddedBy
			Dim StringValuePropertyInfoAddedBy As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				' Only the added-by and added-on audit fields are required. The changed-by and
				' changed-on pair below is optional.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				.MaxLength = CType(20, Int32)
			End With
			Schema.Add(StringValuePropertyInfoAddedBy)
			'DateValuePropertyInfo for AddedOn
			Dim DateValuePropertyInfoAddedOn As New Milerel.API.Core.DateValuePropertyInfo()
			With DateValuePropertyInfoAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' ServerDateTime is read once, when this line runs during InitializeSchema. That
				' single DateTime becomes the default, not a time taken for each new record.
				.DefaultValue = [Global].App.ServerDateTime
				
			End With
			Schema.Add(DateValuePropertyInfoAddedOn)
			'StringValuePropertyInfo for ChangedBy
			Dim StringValuePropertyInfoChangedBy As New Milerel.API.Core.StringValuePropertyInfo()
			With StringValuePropertyInfoChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
				.MinLength = CType(0, Int32)
				.MaxLength = CType(20, Int32)
			End With
			Schema.Add(StringValuePropertyInfoChangedBy)
			'DateValuePropertyInfo for ChangedOn
			Dim DateValuePropertyInfoChangedOn As New Milerel.API.Core.DateValuePropertyInfo()
			With DateValuePropertyInfoChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				
			End With
			Schema.Add(DateValuePropertyInfoChangedOn)
			'LongValuePropertyInfo for ConcurrencyId
			Dim LongValuePropertyInfoConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo()
			With LongValuePropertyInfoConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' The concurrency id starts at 0 and, unlike the other numeric ranges, allows
				' negative values down to -999999999999.
				.DefaultValue = 0
				
				.MinValue = CType(-999999999999, Int64)
				.MaxValue = CType(999999999999, Int64)
			End With
			Schema.Add(LongValuePropertyInfoConcurrencyId)
			'CodePropertyInfo for DRATATIXPhoneTypeCode1
			Dim CodePropertyInfoDRATATIXPhoneTypeCode1 As New Milerel.API.Core.CodePropertyInfo()
			With CodePropertyInfoDRATATIXPhoneTypeCode1
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTable
				.LookupName = "AppCodeLookup"
				.Name = "DRATATIXPhoneTypeCode1"
				.ColumnName = "USR_PHONE_TYPE_CODE_1"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Phone Type"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' The first phone-type lookup uses four filters: active, available to web,
				' subsystem CUS and type PHONE_TYPE.
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ActiveFlag", "Y", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("AvailableToWebFlag", "Y", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PHONE_TYPE", False))
				
			End With
			Schema.Add(CodePropertyInfoDRATATIXPhoneTypeCode1)
			'CodePropertyInfo for DRATATIXPhoneTypeCode2
			Dim CodePropertyInfoDRATATIXPhoneTypeCode2 As New Milerel.API.Core.CodePropertyInfo()
			With CodePropertyInfoDRATATIXPhoneTypeCode2
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTable
				.LookupName = "AppCodeLookup"
				.Name = "DRATATIXPhoneTypeCode2"
				.ColumnName = "USR_PHONE_TYPE_CODE_2"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Phone Type"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' The second phone-type lookup drops the web-availability filter and keeps active,
				' subsystem and type.
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ActiveFlag", "Y", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PHONE_TYPE", False))
				
			End With
			Schema.Add(CodePropertyInfoDRATATIXPhoneTypeCode2)
			'CodePropertyInfo for PhoneTypeCode
			Dim CodePropertyInfoPhoneTypeCode As New Milerel.API.Core.CodePropertyInfo()
			With CodePropertyInfoPhoneTypeCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTable
				.LookupName = "AppCodeLookup"
				.Name = "PhoneTypeCode"
				.ColumnName = "PHONE_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Phone Type"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' The base phone-type lookup filters only by subsystem and type, so inactive codes
				' are not excluded here.
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PHONE_TYPE", False))
				
			End With
			Schema.Add(CodePropertyInfoPhoneTypeCode)
			'CodePropertyInfo for EmergencyContactRelationship
			Dim CodePropertyInfoEmergencyContactRelationship As New Milerel.API.Core.CodePropertyInfo()
			With CodePropertyInfoEmergencyContactRelationship
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTable
				.LookupName = "AppCodeLookup"
				.Name = "EmergencyContactRelationship"
				.ColumnName = "EMERGENCY_CONTACT_RELATIONSHIP"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Relationship"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' Relationship codes come from subsystem USR and type CHILD_PICKUP_RELATION, not
				' from the CUS phone types used above.
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "USR", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CHILD_PICKUP_RELATION", False))
				
			End With
			Schema.Add(CodePropertyInfoEmergencyContactRelationship)
			'ListPropertyInfo for DRATATIXChildPickup
			Dim ListPropertyInfoDRATATIXChildPickup As New Milerel.API.Core.ListPropertyInfo()
			With ListPropertyInfoDRATATIXChildPickup
				.Name = "DRATATIXChildPickup"
				.Type = GetType(Milerel.API.Generated.CommunityInfo.DRATATIXChildPickup)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.IsValueType = false
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CommunityInfo.DRATATIXChildPickups)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
				' Links each child pickup to this record by copying
				' CustomerCommunicationEmergencyContactId into the child's matching field.
				.Relationship.Add(New RelationshipPair("CustomerCommunicationEmergencyContactId", "DRATATIXCustomerCommunicationEmergencyContactId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				
			End With
			Schema.Add(ListPropertyInfoDRATATIXChildPickup)
			'ListPropertyInfo for CustomerInfo
			Dim ListPropertyInfoCustomerInfo As New Milerel.API.Core.ListPropertyInfo()
			With ListPropertyInfoCustomerInfo
				.Name = "CustomerInfo"
				.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "CustomerInfo"
				.IsValueType = false
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
                ' The customer link is a prerequisite relationship. Both key parts, SubCustomerId
                ' and MasterCustomerId, are copied between this record and the customer.
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				
			End With
			Schema.Add(ListPropertyInfoCustomerInfo)
			' The schema is registered only after all its properties have been added.
			Schemas.Add(Schema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		Public Shared Shadows Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			' Returns property descriptors for the concrete item type, resolved from the item
			' interface.
			Dim _type As Global.System.Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContact))

			' FlattenHierarchy together with Static and Public also finds a public static
			' PropertyDescriptors method that is inherited by the type.
			Dim _method As Global.System.Reflection.MethodInfo = _type.GetMethod("PropertyDescriptors", Global.System.Reflection.BindingFlags.FlattenHierarchy Or Global.System.Reflection.BindingFlags.[Static] Or Global.System.Reflection.BindingFlags.[Public])

			' When no such method exists, the standard TypeDescriptor properties of the type are
			' returned instead.
			If _method Is Nothing Then
				Return Global.System.ComponentModel.TypeDescriptor.GetProperties(_type)
			Else
				' Otherwise the static method is invoked with no target and no arguments, and its
				' result is cast to the descriptor collection.
				Return CType(_method.Invoke(Nothing, Nothing), Global.System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
		
		''' <summary>
		''' Bindable wrapper over _IsRecordsExist that stores and returns the flag with no checks.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property IsRecordsExist() As [Boolean]
			Get
				Return _IsRecordsExist
			End Get
			Set(value As [Boolean])
				_IsRecordsExist = value
			End Set
		End Property
	End Class
End Namespace
