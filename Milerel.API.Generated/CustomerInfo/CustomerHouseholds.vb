' Defines a typed, data-bound collection of customer household records and the schema that maps
' each record to the CUS_Household table. InitializeClass sets the collection's name and
' namespace, and registers the list and item interface types along with the concrete types App
' returns for them. InitializeSchema then builds one Schema and adds it to Schemas. That schema
' holds the stored columns, the non-stored values and objects, two code lookups and four related
' lists. The typed members (indexer, Find, FindAll, Expand, Fill, Add, Remove) wrap the base
' collection, convert results to household types and log each call at debug level. Find and
' FindAll search the result of Expand().
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq

Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums

Imports TIMSS.Enumerations
Imports Milerel.Contract.CommonEnumsAndStructs

Imports Milerel.Logging

Namespace CustomerInfo

	''' <summary>
	''' Strongly typed collection over BusinessObjectCollection. Bindable and ListBindable mark it
	''' for data binding, and Serializable pairs with the SerializationInfo constructor below.
	''' </summary>
	<System.Serializable(), _
	Description("CustomerHouseholds"), _
	Bindable(true), _
	ListBindable(true)> _
	Public Class CustomerHouseholds
		Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared and ReadOnly, so every instance writes through this one logger. It is created
        ''' once, when the class is first used.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
	
		''' <summary>
		''' Each constructor only forwards its arguments to the matching base constructor. This
		''' class adds no per-instance state of its own.
		''' </summary>
		Public Sub New()

			MyBase.New()
			
		End Sub

		''' <summary>
		''' Creates the collection for a user, organization and organization unit, passed unchanged
		''' to the base.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

			MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub

		''' <summary>
		''' Creates a named collection attached to ParentObject. Both arguments go unchanged to the
		''' base.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

			MyBase.New(Name, ParentObject)

		End Sub

		''' <summary>
		''' Deserialization constructor used with the Serializable attribute, so a serialized
		''' collection can be rebuilt from SerializationInfo.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

			MyBase.New(info, context)

		End Sub
   	
		''' <summary>
		''' Sets the collection's identity: a default name when none was given, the namespace enum,
		''' and the list and item types. InitializeSchema reads _List.FullName when no full name is
		''' passed, so _List must already be set there.
		''' </summary>
		Protected Overrides Sub InitializeClass()

		   ' Entry and exit are logged without BusinessContext, unlike the public members below,
		   ' which pass it to the logger.
		   _logger.Debug("Entering InitializeClass()")

			'Default Name to Class Name-Derived Name
			If Me.Name.Length = 0 Then Me.Name = "CustomerHouseholds"

			'Initialize class properties
			MilerelNamespace = NamespaceEnum.CustomerInfo
			' _List and _Item hold the declared household types. _ListType and _ItemType hold
			' whatever types App returns for them. PropertyDescriptors below makes the same App
			' lookup for the item type.
			_List = GetType(CustomerInfo.CustomerHouseholds)
            _ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerInfo.CustomerHousehold)
            _ItemType = App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")

		End Sub 

		''' <summary>
		''' Typed default indexer that hides the base one. Out-of-range indexes return Nothing
		''' instead of throwing. With Count = 3, indexes 0 to 2 return items, while 3 or -1 return
		''' Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerHousehold

			Get

				' The CType cast throws if the stored item is not a CustomerHousehold, so only
				' items of that type should be placed in this collection.
				If nIndex >= 0 And nIndex < Count Then Return CType(MyBase.Item(nIndex), CustomerHousehold) Else Return Nothing

			End Get

		End Property

		''' <summary>
		''' Returns the first household from Expand() for which Match returns True. It returns
		''' Nothing when nothing matches or the expanded collection is empty.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of CustomerHousehold)) As CustomerHousehold

		   _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerHousehold))")

		   ' The null check runs before Expand(), so a missing predicate fails at once with
		   ' ArgumentNullException and Expand() is never called.
		   If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' The typed range variable casts each item to CustomerHousehold. FirstOrDefault pulls
			' items lazily, so Match is not called again after the first hit.
			Return (From obj As CustomerHousehold In Expand() Where Match(obj)).FirstOrDefault()

		End Function

		''' <summary>
		''' Works like Find but returns every match, in Expand() order, as a new List. When nothing
		''' matches, the result is an empty list, not Nothing.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerHousehold)) As List(Of CustomerHousehold)

		   _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerHousehold))")

		   If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' ToList runs the whole query at once, so Match is called for every expanded item.
			Return (From obj As CustomerHousehold In Expand() Where Match(obj)).ToList()

		End Function

		''' <summary>
		''' Shadows the base Expand() to log the call and give callers a CustomerHouseholds result.
		''' The base does the work, and its result is converted on return.
		''' </summary>
		Public Shadows Function Expand() As CustomerHouseholds

		   _logger.Debug(BusinessContext, "Executing Expand()")
			Return MyBase.Expand()

		End Function

		''' <summary>
		''' Typed pass-through that hands newFilter to the base Expand and converts the result to
		''' CustomerHouseholds.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerHouseholds

		   _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)

		End Function

		''' <summary>
		''' Typed pass-through. newFilter and append both go unchanged to the matching base
		''' overload.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerHouseholds

		   _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)

		End Function

		''' <summary>
		''' Loads the households that match one CustomerHouseholdId by rebuilding the collection's
		''' Filter and then calling the parameterless Fill.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CustomerHouseholdId As String)

         _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerHouseholdId As String)")

			' Reset runs first, so criteria left from an earlier Fill or Filter.Add cannot stay in
			' the query alongside the new id.
			Filter.Reset()
			Filter.Add("CustomerHouseholdId", CustomerHouseholdId)
			' Fill runs only after the filter is rebuilt, so it sees exactly the one
			' CustomerHouseholdId criterion.
			Fill()

		End Sub

		''' <summary>
		''' Adds an existing household and returns its index as Count - 1 after the add. For
		''' example, an empty collection returns 0, and one that held 4 items returns 4.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerHousehold) As Integer

         _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerHousehold)")

			MyBase.Add(Item)
			Return (Count - 1)

		End Function

		''' <summary>
		''' Asks the base to create and add a new household, and returns it as a CustomerHousehold.
		''' </summary>
		Public Overridable Shadows Function Add() As CustomerInfo.CustomerHousehold

         _logger.Debug(BusinessContext, "Executing Add()")

			Return MyBase.Add()

		End Function

		''' <summary>
		''' Removes the given household through the base collection. This overload only narrows the
		''' parameter type and logs the call.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As CustomerInfo.CustomerHousehold)

         _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerHousehold)")

			MyBase.Remove(Item)

		End Sub

		''' <summary>
		''' Builds the single Schema for a household record, covering the table, stored columns,
		''' non-stored values and related lists, and registers it in Schemas. The optional arguments
		''' override the schema name and item caption. An empty string or Nothing keeps the
		''' defaults.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

         _logger.Debug("Entering InitializeSchema")

			Dim oSchema As Schema

			oSchema = New Schema()
			' Without strFullName, the name is the full name of the _List type set in
			' InitializeClass.
			If Not String.IsNullOrEmpty(strFullName) Then oSchema.Name = strFullName Else oSchema.Name = _List.FullName
			If Not String.IsNullOrEmpty(strItemCaption) Then oSchema.ItemCaption = strItemCaption Else oSchema.ItemCaption = "Customer Household"
			' Every property below that sets a ColumnName maps to a column of this table.
			oSchema.TableName = "CUS_Household"
			oSchema.UsePrimarySearchGroup = True
			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.None
			
			' AddressId is stored in Address_Id and is the local side of the Address relationship
			' further down. It is optional and limited to 0 through 999999999999, the largest
			' 12-digit number.
			Dim oAddressIdPropertyInfo As New LongValuePropertyInfo()
         
            With oAddressIdPropertyInfo
            .Name = "AddressId"
            .ColumnName = "Address_Id"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Address Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = CType(0, Long)
            .MaxValue = 999999999999
            End With
         
         oSchema.PropertyInfos.Add(oAddressIdPropertyInfo)

			   ' CustomerHouseholdId is the record key (KeyPosition 1). Fill(CustomerHouseholdId),
			   ' Members and CommitteeParticipation all match on it.
			   Dim oCustomerHouseholdIdPropertyInfo As New StringValuePropertyInfo()

            With oCustomerHouseholdIdPropertyInfo
            .Name = "CustomerHouseholdId"
            .ColumnName = "CUS_Household_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Household Id"
            ' Marked auto-numbered. It is the only property here with IsNumberGeneratedUpfront set
            ' to True.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            ' Read-only on update, so the key keeps its value once the record exists.
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The maximum length comes from the CUS application parameter CUSTOMER_ID_LENGTH, read
            ' from the cache with a new BusinessContext each time the schema is built. The CType
            ' conversion throws if that value cannot be read as an Integer. MasterCustomerId reads
            ' the same parameter, so both ids share one length limit.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext() , "CUS" , "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
         
         oSchema.PropertyInfos.Add(oCustomerHouseholdIdPropertyInfo)

			   ' Required name of 0 to 80 characters.
			   Dim oHouseholdNamePropertyInfo As New StringValuePropertyInfo()

            With oHouseholdNamePropertyInfo
            .Name = "HouseholdName"
            .ColumnName = "Household_Name"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Household Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
            End With
         
         oSchema.PropertyInfos.Add(oHouseholdNamePropertyInfo)

			   ' Required status date that pairs with HouseholdStatusCode further down.
			   Dim oHouseholdStatusDatePropertyInfo As New DateValuePropertyInfo()

            With oHouseholdStatusDatePropertyInfo
            .Name = "HouseholdStatusDate"
            .ColumnName = "Household_Status_Date"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Status Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The default is the server date with its time part removed. It is taken once, when
            ' this schema is built. AddedOn below keeps the full server date and time instead.
            .DefaultValue = CType(App.ServerDateTime.Date, Date)
            End With
         
         oSchema.PropertyInfos.Add(oHouseholdStatusDatePropertyInfo)

			   ' MasterCustomerId and SubCustomerId together are the local side of the
			   ' HouseholdConstituent relationship. Neither is required.
			   Dim oMasterCustomerIdPropertyInfo As New StringValuePropertyInfo()

            With oMasterCustomerIdPropertyInfo
            .Name = "MasterCustomerId"
            .ColumnName = "Master_Customer_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Household Constituent Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext() , "CUS" , "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
         
         oSchema.PropertyInfos.Add(oMasterCustomerIdPropertyInfo)

			   ' Sub customer ids are limited to the range 0 through 999.
			   Dim oSubCustomerIdPropertyInfo As New IntegerValuePropertyInfo()

            With oSubCustomerIdPropertyInfo
            .Name = "SubCustomerId"
            .ColumnName = "Sub_Customer_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Household Constituent Sub Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
            End With
         
         oSchema.PropertyInfos.Add(oSubCustomerIdPropertyInfo)

			   ' AddedBy/AddedOn and ChangedBy/ChangedOn map to the AddOper, AddDate, ModOper and
			   ' ModDate columns. Only the Added pair is required, and only AddedOn has a default.
			   Dim oAddedByPropertyInfo As New StringValuePropertyInfo()

            With oAddedByPropertyInfo
            .Name = "AddedBy"
            .ColumnName = "AddOper"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' User ids in both the Added and Changed fields are capped at 20 characters.
            .MaxLength = 20
            End With
         
         oSchema.PropertyInfos.Add(oAddedByPropertyInfo)

			   Dim oAddedOnPropertyInfo As New DateValuePropertyInfo()

            With oAddedOnPropertyInfo
            .Name = "AddedOn"
            .ColumnName = "AddDate"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The full server date and time, captured when the schema is built rather than when a
            ' record is added.
            .DefaultValue = CType(App.ServerDateTime, Date)
            End With
         
         oSchema.PropertyInfos.Add(oAddedOnPropertyInfo)

			   Dim oChangedByPropertyInfo As New StringValuePropertyInfo()

            With oChangedByPropertyInfo
            .Name = "ChangedBy"
            .ColumnName = "ModOper"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            End With
         
         oSchema.PropertyInfos.Add(oChangedByPropertyInfo)

			   ' ChangedOn has no default and is not required, so it stays unset until a value is
			   ' assigned.
			   Dim oChangedOnPropertyInfo As New DateValuePropertyInfo()

            With oChangedOnPropertyInfo
            .Name = "ChangedOn"
            .ColumnName = "ModDate"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            End With
         
         oSchema.PropertyInfos.Add(oChangedOnPropertyInfo)

			   ' Required concurrency id that defaults to 0. It has the same 0 through
			   ' 999999999999 range as AddressId.
			   Dim oConcurrencyIdPropertyInfo As New LongValuePropertyInfo()

            With oConcurrencyIdPropertyInfo
            .Name = "ConcurrencyId"
            .ColumnName = "Concurrency_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = CType(0, Long)
            .MaxValue = 999999999999
            End With
         
         oSchema.PropertyInfos.Add(oConcurrencyIdPropertyInfo)

			   ' Household class is a code checked through the standard AppCodeLookup, with
			   ' Subsystem CUS and Type HOUSEHOLD_CLASS. It is optional.
			   Dim oHouseholdClassCodePropertyInfo As New CodePropertyInfo()

            With oHouseholdClassCodePropertyInfo
            .LookupType = LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "HouseholdClassCode"
            .ColumnName = "Household_Class_Code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Household Class"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New CodeParameter("Type", "HOUSEHOLD_CLASS" , False))
            End With
         
         oSchema.PropertyInfos.Add(oHouseholdClassCodePropertyInfo)

			   ' Household status uses the same lookup with Type HOUSEHOLD_STATUS. Unlike the
			   ' class code, it is required.
			   Dim oHouseholdStatusCodePropertyInfo As New CodePropertyInfo()

            With oHouseholdStatusCodePropertyInfo
            .LookupType = LookupConfigType.Standard
            .LookupName = "AppCodeLookup"
            .Name = "HouseholdStatusCode"
            .ColumnName = "Household_Status_Code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Household Status"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New CodeParameter("Type", "HOUSEHOLD_STATUS" , False))
            End With
         
         oSchema.PropertyInfos.Add(oHouseholdStatusCodePropertyInfo)

             ' From here through TransferringMember, no property sets a ColumnName, so none is
             ' mapped to a CUS_Household column. They describe values and objects on the item,
             ' such as related members, address details, flags and totals.
             Dim oActiveMembersPropertyInfo As New ObjectValuePropertyInfo()

            With oActiveMembersPropertyInfo
            .Name = "ActiveMembers"
            .Type = GetType(CustomerHouseholdMembers)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "ActiveMembers"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oActiveMembersPropertyInfo)

             ' Integer count alongside ActiveMembers. It has no default, unlike RelationshipCount
             ' below, which defaults to 0.
             Dim oActiveMembersCountPropertyInfo As New IntegerValuePropertyInfo()

            With oActiveMembersCountPropertyInfo
            .Name = "ActiveMembersCount"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active Member Count"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oActiveMembersCountPropertyInfo)

             Dim oAddressDetailPropertyInfo As New ObjectValuePropertyInfo()

            With oAddressDetailPropertyInfo
            .Name = "AddressDetail"
            .Type = GetType(CustomerAddressDetail)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oAddressDetailPropertyInfo)

             Dim oAddressLabelWithHTMLLineBrakesPropertyInfo As New StringValuePropertyInfo()

            With oAddressLabelWithHTMLLineBrakesPropertyInfo
            .Name = "AddressLabelWithHTMLLineBrakes"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Address Label with HTML Line Brakes"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oAddressLabelWithHTMLLineBrakesPropertyInfo)

             ' Defaults to False. Among the Boolean properties, TransferringMember also defaults
             ' to False and ConstantPrimaryFlag defaults to True. The rest have no default.
             Dim oAddressLinkingRequiredPropertyInfo As New BooleanValuePropertyInfo()

            With oAddressLinkingRequiredPropertyInfo
            .Name = "AddressLinkingRequired"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Address Linking Required"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
            End With
         
            oSchema.PropertyInfos.Add(oAddressLinkingRequiredPropertyInfo)

             ' AddressOwnerCustomer is a Customer, while AddressOwnerMember and HeadOfHousehold
             ' are both CustomerHouseholdMember objects.
             Dim oAddressOwnerCustomerPropertyInfo As New ObjectValuePropertyInfo()

            With oAddressOwnerCustomerPropertyInfo
            .Name = "AddressOwnerCustomer"
            .Type = GetType(Customer)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oAddressOwnerCustomerPropertyInfo)

             Dim oAddressOwnerMemberPropertyInfo As New ObjectValuePropertyInfo()

            With oAddressOwnerMemberPropertyInfo
            .Name = "AddressOwnerMember"
            .Type = GetType(CustomerHouseholdMember)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oAddressOwnerMemberPropertyInfo)

             ' The Constant properties carry fixed defaults: EMAIL, FAX and PHONE for the three
             ' comm types, and True for ConstantPrimaryFlag.
             Dim oConstantCommTypeEmailPropertyInfo As New StringValuePropertyInfo()

            With oConstantCommTypeEmailPropertyInfo
            .Name = "ConstantCommTypeEmail"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Primary Email Record"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "EMAIL"
            End With
         
            oSchema.PropertyInfos.Add(oConstantCommTypeEmailPropertyInfo)

             Dim oConstantCommTypeFaxPropertyInfo As New StringValuePropertyInfo()

            With oConstantCommTypeFaxPropertyInfo
            .Name = "ConstantCommTypeFax"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "FAX"
            End With
         
            oSchema.PropertyInfos.Add(oConstantCommTypeFaxPropertyInfo)

             Dim oConstantCommTypePhonePropertyInfo As New StringValuePropertyInfo()

            With oConstantCommTypePhonePropertyInfo
            .Name = "ConstantCommTypePhone"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = "PHONE"
            End With
         
            oSchema.PropertyInfos.Add(oConstantCommTypePhonePropertyInfo)

             Dim oConstantPrimaryFlagPropertyInfo As New BooleanValuePropertyInfo()

            With oConstantPrimaryFlagPropertyInfo
            .Name = "ConstantPrimaryFlag"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
            End With
         
            oSchema.PropertyInfos.Add(oConstantPrimaryFlagPropertyInfo)

             Dim oDonorGivingClassPropertyInfo As New StringValuePropertyInfo()

            With oDonorGivingClassPropertyInfo
            .Name = "DonorGivingClass"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Donor Giving Class"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oDonorGivingClassPropertyInfo)

             ' EmailAddressRecord and HomePhoneRecord are both CustomerCommunication objects.
             Dim oEmailAddressRecordPropertyInfo As New ObjectValuePropertyInfo()

            With oEmailAddressRecordPropertyInfo
            .Name = "EmailAddressRecord"
            .Type = GetType(CustomerCommunication)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Email Address"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oEmailAddressRecordPropertyInfo)

             Dim oHasAnActiveCommitteeMemberPropertyInfo As New BooleanValuePropertyInfo()

            With oHasAnActiveCommitteeMemberPropertyInfo
            .Name = "HasAnActiveCommitteeMember"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oHasAnActiveCommitteeMemberPropertyInfo)

             Dim oHasAnActiveVolunteerPropertyInfo As New BooleanValuePropertyInfo()

            With oHasAnActiveVolunteerPropertyInfo
            .Name = "HasAnActiveVolunteer"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Has an Active Volunteer"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oHasAnActiveVolunteerPropertyInfo)

             Dim oHeaderResourcesPathPropertyInfo As New StringValuePropertyInfo()

            With oHeaderResourcesPathPropertyInfo
            .Name = "HeaderResourcesPath"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Header Resources Path"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oHeaderResourcesPathPropertyInfo)

             Dim oHeadOfHouseholdPropertyInfo As New ObjectValuePropertyInfo()

            With oHeadOfHouseholdPropertyInfo
            .Name = "HeadOfHousehold"
            .Type = GetType(CustomerHouseholdMember)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Head of Household"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oHeadOfHouseholdPropertyInfo)

             Dim oHomePhoneRecordPropertyInfo As New ObjectValuePropertyInfo()

            With oHomePhoneRecordPropertyInfo
            .Name = "HomePhoneRecord"
            .Type = GetType(CustomerCommunication)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Home Phone"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oHomePhoneRecordPropertyInfo)

             Dim oIsAddressValidPropertyInfo As New BooleanValuePropertyInfo()

            With oIsAddressValidPropertyInfo
            .Name = "IsAddressValid"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Is Address Valid?"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oIsAddressValidPropertyInfo)

             Dim oIsValidHomeAddressPropertyInfo As New BooleanValuePropertyInfo()

            With oIsValidHomeAddressPropertyInfo
            .Name = "IsValidHomeAddress"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Valid Home Address"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oIsValidHomeAddressPropertyInfo)

             Dim oQualifiesForMemberBenefitPropertyInfo As New BooleanValuePropertyInfo()

            With oQualifiesForMemberBenefitPropertyInfo
            .Name = "QualifiesForMemberBenefit"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Qualifies For Member Benefit"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            End With
         
            oSchema.PropertyInfos.Add(oQualifiesForMemberBenefitPropertyInfo)

             Dim oRelationshipCountPropertyInfo As New IntegerValuePropertyInfo()

            With oRelationshipCountPropertyInfo
            .Name = "RelationshipCount"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Relationship Count"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            End With
         
            oSchema.PropertyInfos.Add(oRelationshipCountPropertyInfo)

             ' Six Decimal order-history totals follow, and each one defaults to 0.
             Dim oTotalAmountForOrderHistoryRecordsPropertyInfo As New DecimalValuePropertyInfo()

            With oTotalAmountForOrderHistoryRecordsPropertyInfo
            .Name = "TotalAmountForOrderHistoryRecords"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Amount Total for Listed Orders"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            End With
         
            oSchema.PropertyInfos.Add(oTotalAmountForOrderHistoryRecordsPropertyInfo)

             Dim oTotalBalanceForOrderHistoryRecordsPropertyInfo As New DecimalValuePropertyInfo()

            With oTotalBalanceForOrderHistoryRecordsPropertyInfo
            .Name = "TotalBalanceForOrderHistoryRecords"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Balance Total for Listed Orders"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            End With
         
            oSchema.PropertyInfos.Add(oTotalBalanceForOrderHistoryRecordsPropertyInfo)

             Dim oTotalBalancePlusTotalDeferredForOrderHistoryRecordsPropertyInfo As New DecimalValuePropertyInfo()

            With oTotalBalancePlusTotalDeferredForOrderHistoryRecordsPropertyInfo
            .Name = "TotalBalancePlusTotalDeferredForOrderHistoryRecords"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Balance For Listed Gifts"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            End With
         
            oSchema.PropertyInfos.Add(oTotalBalancePlusTotalDeferredForOrderHistoryRecordsPropertyInfo)

             Dim oTotalDeferredPledgeAmountForOrderHistoryRecordsPropertyInfo As New DecimalValuePropertyInfo()

            With oTotalDeferredPledgeAmountForOrderHistoryRecordsPropertyInfo
            .Name = "TotalDeferredPledgeAmountForOrderHistoryRecords"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalDeferredPledgeAmountForOrderHistoryRecords"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            End With
         
            oSchema.PropertyInfos.Add(oTotalDeferredPledgeAmountForOrderHistoryRecordsPropertyInfo)

             Dim oTotalNonPledgeAmountForOrderHistoryRecordsPropertyInfo As New DecimalValuePropertyInfo()

            With oTotalNonPledgeAmountForOrderHistoryRecordsPropertyInfo
            .Name = "TotalNonPledgeAmountForOrderHistoryRecords"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Non Pledge Amount For OrderHistoryRecords"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            End With
         
            oSchema.PropertyInfos.Add(oTotalNonPledgeAmountForOrderHistoryRecordsPropertyInfo)

             Dim oTotalPledgeAmountForOrderHistoryRecordsPropertyInfo As New DecimalValuePropertyInfo()

            With oTotalPledgeAmountForOrderHistoryRecordsPropertyInfo
            .Name = "TotalPledgeAmountForOrderHistoryRecords"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalPledgeAmountForOrderHistoryRecords"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            End With
         
            oSchema.PropertyInfos.Add(oTotalPledgeAmountForOrderHistoryRecordsPropertyInfo)

             Dim oTransferringMemberPropertyInfo As New BooleanValuePropertyInfo()

            With oTransferringMemberPropertyInfo
            .Name = "TransferringMember"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
            End With
         
            oSchema.PropertyInfos.Add(oTransferringMemberPropertyInfo)

           ' Address is a prerequisite list of at most one CustomerAddress. It matches this
           ' record's AddressId to the address's CustomerAddressId, with
           ' ValuePropogationFlags.Copy on the pair. MinOccurs 0 lets a household have no address.
           Dim oAddressPropertyInfo As New ListPropertyInfo()

            With oAddressPropertyInfo
            .Name = "Address"
            .Type = GetType(CustomerInfo.CustomerAddress)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Address"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(CustomerInfo.CustomerAddresses)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("AddressId", "CustomerAddressId", True, ValuePropogationFlags.Copy))
           End With
         
           oSchema.PropertyInfos.Add(oAddressPropertyInfo)

           ' CommitteeParticipation and Members both join on CustomerHouseholdId and set MaxOccurs
           ' to 0. The Address and HouseholdConstituent lists set it to 1.
           Dim oCommitteeParticipationPropertyInfo As New ListPropertyInfo()

            With oCommitteeParticipationPropertyInfo
            .Name = "CommitteeParticipation"
            .Type = GetType(CommitteeInfo.CommitteeMemberListHouseholdMemberViewList)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Committee Participation"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(CommitteeInfo.CommitteeMemberListHouseholdMemberViewList)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("CustomerHouseholdId", "CustomerHouseholdId", True, ValuePropogationFlags.Copy))
           End With
         
           oSchema.PropertyInfos.Add(oCommitteeParticipationPropertyInfo)

           ' HouseholdConstituent joins on two pairs at once, SubCustomerId and MasterCustomerId,
           ' so a target Customer must match both of this record's values.
           Dim oHouseholdConstituentPropertyInfo As New ListPropertyInfo()

            With oHouseholdConstituentPropertyInfo
            .Name = "HouseholdConstituent"
            .Type = GetType(CustomerInfo.Customer)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Household Constituent"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
           End With
         
           oSchema.PropertyInfos.Add(oHouseholdConstituentPropertyInfo)

           ' Members uses CustomerHouseholdMembers as both the property type and the target
           ' collection. Address instead uses the item type for Type and the collection type for
           ' TargetCollectionInterface.
           Dim oMembersPropertyInfo As New ListPropertyInfo()

            With oMembersPropertyInfo
            .Name = "Members"
            .Type = GetType(CustomerInfo.CustomerHouseholdMembers)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Household Members"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(CustomerInfo.CustomerHouseholdMembers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("CustomerHouseholdId", "CustomerHouseholdId", True, ValuePropogationFlags.Copy))
           End With
         
           oSchema.PropertyInfos.Add(oMembersPropertyInfo)

			' The schema is registered only after every property is added. The order above is the
			' order of the entries in PropertyInfos.
			Schemas.Add(oSchema)

         _logger.Debug("Exiting InitializeSchema")

		End Sub


		''' <summary>
		''' Returns the property descriptors for the type App returns for CustomerHousehold. If that
		''' type has a public static PropertyDescriptors method, including one inherited through
		''' FlattenHierarchy, that method's result is used. Otherwise TypeDescriptor.GetProperties
		''' reflects the type's properties.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			Dim t As System.Type = App.GetAPITypeForInterface(GetType(CustomerHousehold))
			' The lookup is by name with the given binding flags, so only a public static method
			' is found, whether declared on the type or inherited.
			Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors" , (System.Reflection.BindingFlags.[Public] Or (System.Reflection.BindingFlags.[Static] Or System.Reflection.BindingFlags.FlattenHierarchy)))
			If (mi Is Nothing) Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			Else
				' Nothing is passed as the target because the method is static. CType throws if
				' the method returns something other than a PropertyDescriptorCollection.
				Return CType(mi.Invoke(Nothing, Nothing) , System.ComponentModel.PropertyDescriptorCollection)
			End If

		End Function 

	End Class 

End Namespace
