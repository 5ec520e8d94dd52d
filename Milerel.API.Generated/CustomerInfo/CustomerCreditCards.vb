' Provides a typed, data-bindable collection of customer credit-card business objects on top of
' BusinessObjectCollection. InitializeClass records the list and item interface types and resolves
' their runtime types through App.GetAPITypeForInterface. InitializeSchema then builds one Schema
' that maps item properties to the CUS_CREDIT_CARD table, adds several properties with no column,
' and declares three prerequisite relationships. The public Item, Add, Remove and Expand members
' delegate to the base class and cast its results to the credit-card types. Find and FindAll
' always call Expand first and then filter the expanded collection with the caller's predicate.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.Common.Core
Imports TIMSS
Imports TIMSS.Enumerations
Imports [Global]

Namespace CustomerInfo
	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below, and Bindable and
	''' ListBindable allow the collection to be bound to list controls.
	''' </summary>
	<Serializable(), System.ComponentModel.Description("CustomerCreditCards"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
	Public Class CustomerCreditCards
		Inherits BusinessObjectCollection

		''' <summary>
		''' A single logger is shared by all instances, and every method writes Debug entries to it
		''' when it starts, so one trace shows the order of calls across collections.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


		#Region " Constructors "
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
		''' This is the standard deserialization constructor for a Serializable type; the runtime
		''' calls it with the stored SerializationInfo, and all of the state restoration happens in
		''' the base class.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		#End Region

		#Region " Properties "
		#End Region

		#Region " Methods "
		''' <summary>
		''' The default name is set only when Name is empty, so a name supplied before this point is
		''' kept. Name must not be Nothing here, because its Length is read directly.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If (Name.Length = 0) Then
				Name = "CustomerCreditCards"
			End If
			MilerelNamespace = Enumerations.NamespaceEnum.CustomerInfo
			' _List holds the collection interface type and _Item holds the item interface type.
			' The resolved _ListType and _ItemType come from App.GetAPITypeForInterface.
			' InitializeSchema later reads _List.FullName as the default schema name, so this
			' method has to run first.
			_List = GetType(CustomerCreditCards)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerCreditCard)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' An index outside 0 to Count - 1 returns Nothing instead of throwing; for example, with
		''' Count = 3, both index 3 and index -1 give Nothing. A stored item that is not a
		''' CustomerCreditCard makes the CType throw InvalidCastException.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerCreditCard
			Get
				If (nIndex >= 0 And nIndex < MyBase.Count) Then
					Return CType(MyBase.Item(nIndex), CustomerCreditCard)
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' A Nothing predicate is rejected before Expand runs, so no expansion happens on bad
		''' input. The search covers the collection returned by Expand, not only the items already
		''' loaded. It returns the first match in collection order, or Nothing when no item matches.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerCreditCard)) As CustomerCreditCard
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerCreditCard))")
			If (Match Is Nothing) Then
				Throw (New ArgumentNullException("Match"))
			End If
			Dim coll As CustomerCreditCards = Expand()
			Return coll.Select(Function(obj As BusinessObject) CType(obj, CustomerCreditCard)).Where(Function(obj As CustomerCreditCard) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' This works like Find but collects every match into a new List. When nothing matches, the
		''' result is an empty list rather than Nothing, because ToList always creates a list.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerCreditCard)) As List(Of CustomerCreditCard)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerCreditCard))")
			If (Match Is Nothing) Then
				Throw (New ArgumentNullException("Match"))
			End If
			Dim coll As CustomerCreditCards = Expand()
			Return coll.Select(Function(obj As BusinessObject) CType(obj, CustomerCreditCard)).Where(Function(obj As CustomerCreditCard) Match(obj)).ToList()
		End Function

		''' <summary>
		''' All three Expand overloads pass their arguments to the base Expand unchanged and only
		''' narrow the return type. If the base returns an object that is not CustomerCreditCards,
		''' the CType throws InvalidCastException.
		''' </summary>
		Public Overloads Function Expand() As CustomerCreditCards
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), CustomerCreditCards)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerCreditCards
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CustomerCreditCards)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerCreditCards
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), CustomerCreditCards)
		End Function

		''' <summary>
		''' The shared Filter is reset, given a single criterion on CustomerCreditCardId, and then
		''' the parameterless Fill runs against it. That property is the table key (KeyPosition 1)
		''' in the schema below, so at most one card is expected.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CustomerCreditCardId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerCreditCardId As Long)")
			Filter.Reset()
			Filter.Add("CustomerCreditCardId", CustomerCreditCardId)
			Fill()
		End Sub

		''' <summary>
		''' The returned index is calculated as Count - 1 after the base Add. For example, adding to
		''' a collection of 2 items returns 2. This equals the new item's position only when the
		''' base appends at the end.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As CustomerCreditCard) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerCreditCard)")
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' The base creates the new item, and this overload returns it cast to CustomerCreditCard
		''' so callers can set its properties directly.
		''' </summary>
		Public Overridable Overloads Function Add() As CustomerCreditCard
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CustomerCreditCard)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As CustomerCreditCard)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerCreditCard)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Each optional argument overrides its default only when it is neither Nothing nor empty.
		''' Otherwise, the schema name comes from _List.FullName and the caption is the fixed text.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objInfo As New Schema()
			If ((strFullName IsNot Nothing) AndAlso (strFullName <> String.Empty)) Then
				objInfo.Name = strFullName
			Else
				objInfo.Name = _List.FullName
			End If
			If ((strItemCaption IsNot Nothing) AndAlso (strItemCaption <> String.Empty)) Then
				objInfo.ItemCaption = strItemCaption
			Else
				objInfo.ItemCaption = "Customer Credit Card"
			End If
			' Properties with a ColumnName map to columns of this table, which is treated as a
			' table rather than a view.
			objInfo.TableName = "CUS_CREDIT_CARD"
			objInfo.UsePrimarySearchGroup = True
			objInfo.DatabaseObjectType = DatabaseObjectTypeEnum.Table
 
			' MasterCustomerId and SubCustomerId identify the customer, are required, are
			' read-only on update, and form the join keys of the Customer relationship further
			' down.
			Dim piMasterCustomerId As New StringValuePropertyInfo()
			With piMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Payor ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' The maximum length is not a constant. It is read from the cached application
				' parameter CUS/CUSTOMER_ID_LENGTH, using a new BusinessContext, each time the
				' schema is built. By contrast, the organization columns use a fixed 8.
				.MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			objInfo.Add(piMasterCustomerId)

			Dim piSubCustomerId As New IntegerValuePropertyInfo()
			With piSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' The allowed sub-customer range is 0 through 999.
				.MinValue = 0
				.MaxValue = 999
			End With
			objInfo.Add(piSubCustomerId)

			' OrganizationId and OrganizationUnitId both use TypeRef ORG with a maximum length of
			' 8. Both also feed the ReceiptTypeCode lookup parameters and the ReceiptTypeInfo join
			' below.
			Dim piOrganizationId As New StringValuePropertyInfo()
			With piOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			objInfo.Add(piOrganizationId)

			Dim piOrganizationUnitId As New StringValuePropertyInfo()
			With piOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			objInfo.Add(piOrganizationUnitId)

			' The four audit properties map to ADDOPER, ADDDATE, MODOPER and MODDATE. Of these,
			' only AddedBy is marked required; ChangedBy, AddedOn and ChangedOn are not.
			Dim piAddedBy As New StringValuePropertyInfo()
			With piAddedBy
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
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objInfo.Add(piAddedBy)

			Dim piAddedOn As New DateValuePropertyInfo()
			With piAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piAddedOn)

			Dim piChangedBy As New StringValuePropertyInfo()
			With piChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objInfo.Add(piChangedBy)

			Dim piChangedOn As New DateValuePropertyInfo()
			With piChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piChangedOn)

			' ConcurrencyId is a Long ranging from 0 to 999999999999. That upper bound is larger
			' than Int32 can hold, which is why the property is typed Int64.
			Dim piConcurrencyId As New LongValuePropertyInfo()
			With piConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objInfo.Add(piConcurrencyId)

			' The profile id is optional and is the only join key for the
			' CustomerCreditCardProfile relationship.
			Dim piCustomerCreditCardProfileId As New LongValuePropertyInfo()
			With piCustomerCreditCardProfileId
				.Name = "CustomerCreditCardProfileId"
				.ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer Credit Card Profile Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCustomerCreditCardProfileId)

			' CustomerCreditCardId is the single key (KeyPosition 1) and is auto-numbered. It is
			' the only property here with IsNumberGeneratedUpfront set to True; every other mapped
			' value property, including ConcurrencyId and the profile id, has it False.
			Dim piCustomerCreditCardId As New LongValuePropertyInfo()
			With piCustomerCreditCardId
				.Name = "CustomerCreditCardId"
				.ColumnName = "CUS_CREDIT_CARD_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer Credit Card Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = True
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCustomerCreditCardId)

			' The card type is a code resolved through ReceiptTypeCreditCardLookup. The two
			' CodeParameter entries take ORG_ID and ORG_UNIT_ID from the item's OrganizationId and
			' OrganizationUnitId, so the valid codes depend on the organization values of the same
			' card.
			Dim piReceiptTypeCode As New CodePropertyInfo()
			With piReceiptTypeCode
				.LookupType = LookupEnums.LookupConfigType.Codes
				.LookupName = "ReceiptTypeCreditCardLookup"
				.Name = "ReceiptTypeCode"
				.ColumnName = "RECEIPT_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Card Type"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			objInfo.Add(piReceiptTypeCode)

			' From this property through PartialCCAccountNumber, no ColumnName is set, so these
			' values are not mapped to CUS_CREDIT_CARD columns by this schema. Among them, only
			' CCExpirationDate, CCName and CCReference are marked required.
			Dim piCanUpdateAddress As New BooleanValuePropertyInfo()
			With piCanUpdateAddress
				.Name = "CanUpdateAddress"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Can Update Address"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCanUpdateAddress)

			Dim piCanUpdateExpirationDate As New BooleanValuePropertyInfo()
			With piCanUpdateExpirationDate
				.Name = "CanUpdateExpirationDate"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Can Update Expiration Date"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCanUpdateExpirationDate)

			Dim piCCAddress1 As New StringValuePropertyInfo()
			With piCCAddress1
				.Name = "CCAddress1"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCAddress1)

			Dim piCCCity As New StringValuePropertyInfo()
			With piCCCity
				.Name = "CCCity"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCCity)

			Dim piCCCountryCode As New StringValuePropertyInfo()
			With piCCCountryCode
				.Name = "CCCountryCode"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Country Code"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCCountryCode)

			Dim piCCExpirationDate As New DateValuePropertyInfo()
			With piCCExpirationDate
				.Name = "CCExpirationDate"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Expiration  Date"
				.IsValueType = True
				.IsRequired = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCExpirationDate)

			' CCIssuerNumber is the only integer among the unmapped properties; all the others are
			' strings, booleans or dates.
			Dim piCCIssuerNumber As New IntegerValuePropertyInfo()
			With piCCIssuerNumber
				.Name = "CCIssuerNumber"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Issuer Number"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCIssuerNumber)

			Dim piCCName As New StringValuePropertyInfo()
			With piCCName
				.Name = "CCName"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Name on Credit Card"
				.IsValueType = True
				.IsRequired = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCName)

			Dim piCCPostalCode As New StringValuePropertyInfo()
			With piCCPostalCode
				.Name = "CCPostalCode"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Postal Code"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCPostalCode)

			' CCReference is captioned as the card number and is required, while
			' PartialCCAccountNumber further down is a separate optional string.
			Dim piCCReference As New StringValuePropertyInfo()
			With piCCReference
				.Name = "CCReference"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Credit Card Number"
				.IsValueType = True
				.IsRequired = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCReference)

			Dim piCCStartDate As New DateValuePropertyInfo()
			With piCCStartDate
				.Name = "CCStartDate"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "CC Start Date"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCStartDate)

			Dim piCCState As New StringValuePropertyInfo()
			With piCCState
				.Name = "CCState"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCCState)

			' The security number is held as a string and is not required, unlike the card number
			' and the expiration date.
			Dim piCvv2Number As New StringValuePropertyInfo()
			With piCvv2Number
				.Name = "Cvv2Number"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Security Number"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piCvv2Number)

			Dim piPartialCCAccountNumber As New StringValuePropertyInfo()
			With piPartialCCAccountNumber
				.Name = "PartialCCAccountNumber"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Partial CC Account Number"
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objInfo.Add(piPartialCCAccountNumber)

			' Customer is an optional single parent (0 to 1 occurrences) and is declared as a
			' prerequisite. It is joined on SubCustomerId and MasterCustomerId, and those two
			' values are copied between this item and the customer.
			Dim piCustomer As New ListPropertyInfo()
			With piCustomer
				.Name = "Customer"
				.Type = GetType(Customer)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer Information"
				.IsValueType = False
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
 				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				' Both key pairs use ValuePropogationFlags.Copy.
				.Relationship.Add(New RelationshipPair("SubCustomerId","SubCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId","MasterCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
			End With
			objInfo.Add(piCustomer)

			' CustomerCreditCardProfile is also optional and single, joined on the one profile-id
			' key. A card with no profile id simply has no related profile.
			Dim piCustomerCreditCardProfile As New ListPropertyInfo()
			With piCustomerCreditCardProfile
				.Name = "CustomerCreditCardProfile"
				.Type = GetType(CustomerCreditCardProfile)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer Credit Card Profile"
				.IsValueType = False
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(CustomerCreditCardProfiles)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
 				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("CustomerCreditCardProfileId","CustomerCreditCardProfileId", True, Enumerations.ValuePropogationFlags.Copy))
			End With
			objInfo.Add(piCustomerCreditCardProfile)

			' ReceiptTypeInfo links to ARReceiptType in the accounting namespace using the same
			' three values that drive the card-type lookup: organization, organization unit and
			' receipt type code.
			Dim piReceiptTypeInfo As New ListPropertyInfo()
			With piReceiptTypeInfo
				.Name = "ReceiptTypeInfo"
				.Type = GetType(Milerel.API.Generated.AccountingInfo.ARReceiptType)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Receipt Type Info"
				.IsValueType = False
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AccountingInfo.ARReceiptTypes)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
 				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("OrganizationId","OrganizationId", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId","OrganizationUnitId", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ReceiptTypeCode","ReceiptTypeCode", True, Enumerations.ValuePropogationFlags.Copy))
			End With
			objInfo.Add(piReceiptTypeInfo)

			' The schema is added to the base Schemas only after every property and relationship
			' has been attached, so it is complete when added.
			MyBase.Schemas.Add(objInfo)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' PropertyDescriptors are used for data binding a property in a List control to a property in a BusinessObject 
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' The concrete item type is resolved the same way as in InitializeClass. The method
			' then looks for a public static PropertyDescriptors method on that type, including
			' one inherited through FlattenHierarchy. If such a method exists, it is invoked
			' without an instance or arguments; otherwise, the descriptors come from
			' TypeDescriptor.GetProperties for the type.
			Dim type As System.Type = App.GetAPITypeForInterface(GetType(CustomerCreditCard))
			Dim method As MethodInfo = type.GetMethod("PropertyDescriptors", (BindingFlags.Static Or (BindingFlags.Public Or BindingFlags.FlattenHierarchy)))
			If (method Is Nothing) Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(type)
			Else
				Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
		#End Region

	End Class
End Namespace
