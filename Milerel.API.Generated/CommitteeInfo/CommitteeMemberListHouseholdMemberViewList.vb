'===============================================================================
'   PURPOSE:     This class represents a domain centric view of data. The default
'                implementation of this class is as a strongly typed collection 
'                of CommitteeMemberListHouseholdMemberView business objects.
'===============================================================================

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API
Imports TIMSS.Enumerations

Namespace CommitteeInfo
	''' <summary>
	''' Strongly typed wrapper over BusinessObjectCollection. The constructors only forward to the
	''' base. InitializeClass records the list and item types, and InitializeSchema describes how
	''' each item maps onto the COM_MEMBER_LIST_HH_MEMBER_VW view and its related customer lists.
	''' The other members cast base results to CommitteeMemberListHouseholdMemberView or to this
	''' list type. The Serializable, Bindable and ListBindable attributes let the collection be
	''' serialized and bound as a list.
	''' </summary>
	<Serializable()> _
	<Description("CommitteeMemberListHouseholdMemberViewList")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class CommitteeMemberListHouseholdMemberViewList
		Inherits BusinessObjectCollection
		''' <summary>
		''' Shared by every instance. Each member writes a Debug entry through it, and several also
		''' pass BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Constructors"
		'/ <exclude />
		Public Sub New()
			' Parameterless form; all setup is left to the base constructor.
			MyBase.New()
		End Sub
		'/ <exclude />
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			' Passes the user, organization and organization unit identifiers straight to the base
			' without checking them.
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		'/ <exclude />
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			' Creates the list under a given name and parent object, both handed unchanged to the
			' base.
			MyBase.New(Name, ParentObject)
		End Sub
		'/ <exclude />
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' Deserialization constructor, which goes with the Serializable attribute on the
			' class; it hands the SerializationInfo and StreamingContext to the base.
			MyBase.New(info, context)
		End Sub
#End Region
#Region "InitializeClass"
		''' <summary>
		''' Records this list's identity for the base class. The four type fields set here are read
		''' elsewhere: InitializeSchema uses _List.FullName as its default schema name, so this
		''' setup must have run before a schema is built without an explicit name.
		''' </summary>
		Protected Overrides Sub InitializeClass()

			_logger.Debug("Entering InitializeClass()")

			' Only an empty Name is replaced, so a name that is already assigned is kept.
			If Name.Length = 0 Then Name = "CommitteeMemberListHouseholdMemberViewList"
			MilerelNamespace = 5
			' _List and _Item hold the declared types. _ListType and _ItemType hold whatever
			' Global.App.GetAPITypeForInterface returns for those types, and the two are kept
			' separately.
			_List = GetType(CommitteeMemberListHouseholdMemberViewList)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CommitteeMemberListHouseholdMemberView)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub
#End Region
#Region "Base Class Overrides"
		'/ <exclude />
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CommitteeMemberListHouseholdMemberView
			Get
				' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
				' 0 to 2 return items, while -1 and 3 both return Nothing. Because the property
				' Shadows the base indexer, this check and cast apply only when the list is used
				' through this type.
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return CType(MyBase.Item(nIndex), CommitteeMemberListHouseholdMemberView)
				Else
					Return Nothing
				End If
			End Get
		End Property
		'/ <exclude />
		Public Function Find(ByVal Match As Predicate(Of CommitteeMemberListHouseholdMemberView)) As CommitteeMemberListHouseholdMemberView
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CommitteeMemberListHouseholdMemberView))")

			' A null predicate is rejected before any item is read, so Expand is never called in
			' that case.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' The search runs over the list returned by Expand(), not over this instance directly.
			' It stops at the first item the predicate accepts, in that list's enumeration order.
			For Each candidate As CommitteeMemberListHouseholdMemberView In Expand()
				If (Match(candidate)) Then Return candidate
			Next

			' Reached when Expand() yields no items or when none of them match.
			Return Nothing
		End Function
		'/ <exclude />
		Public Function FindAll(ByVal Match As Predicate(Of CommitteeMemberListHouseholdMemberView)) As System.Collections.Generic.List(Of CommitteeMemberListHouseholdMemberView)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeMemberListHouseholdMemberView))")

			' Same null check as Find, made before any result list is built.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' A fresh list is always returned: empty when nothing matches, never Nothing. It holds
			' the items from Expand() that match, in their enumeration order.
			Dim returnList As New System.Collections.Generic.List(Of CommitteeMemberListHouseholdMemberView)
			For Each candidate As CommitteeMemberListHouseholdMemberView In Expand()
				If (Match(candidate)) Then returnList.Add(candidate)
			Next

			Return returnList
		End Function
		'/ <exclude />
		Public Overloads Function Expand() As CommitteeMemberListHouseholdMemberViewList
			_logger.Debug(BusinessContext, "Executing Expand()")

			' Overloads keeps the base Expand reachable while narrowing the return type. CType
			' raises InvalidCastException if the base returns a collection of another type, and
			' passes Nothing through unchanged.
			Return CType(MyBase.Expand(), CommitteeMemberListHouseholdMemberViewList)
		End Function
		'/ <exclude />
		Public Overloads Function Expand(ByVal newFilter As Filter) As CommitteeMemberListHouseholdMemberViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

			' Same narrowing cast; the filter goes to the base untouched.
			Return CType(MyBase.Expand(newFilter), CommitteeMemberListHouseholdMemberViewList)

		End Function
		'/ <exclude />
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CommitteeMemberListHouseholdMemberViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			' The append flag is passed through as given. Besides logging and the cast, this
			' method adds no behaviour of its own.
			Return CType(MyBase.Expand(newFilter, append), CommitteeMemberListHouseholdMemberViewList)

		End Function
		''' <summary> 
		''' The Fill method populates a collection with accurate values from the database. 
		''' </summary>
		''' <exclude />
		''' <param name="CommitteeMemberId"></param>
		Public Overridable Overloads Sub Fill(ByVal CommitteeMemberId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal CommitteeMemberId As Long)")
			' Reset comes before Add so that the member id is the only criterion this method adds.
			' Keep the order Reset, Add, Fill, because the parameterless Fill runs with whatever
			' Filter holds at that moment.
			Filter.Reset()
			' "CommitteeMemberId" is the schema property name, not the column
			' COM_COMMITTEE_MEMBER_ID. It is also the one property in the schema given KeyPosition
			' 1.
			Filter.Add("CommitteeMemberId", CommitteeMemberId)
			Fill()
		End Sub
		'/ <exclude />
		Public Overridable Overloads Function Add(Item As CommitteeMemberListHouseholdMemberView) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeMemberListHouseholdMemberView)")
			' Call discards the base return value; the index is then derived from Count instead.
			Call MyBase.Add(Item)
			' The result is Count - 1 after the add; for example, a list that held 2 items returns
			' 2. This is the new item's index only when the base appends it at the end.
			Return MyBase.Count - 1

		End Function
		'/ <exclude />
		Public Overridable Overloads Function Add() As CommitteeMemberListHouseholdMemberView
			_logger.Debug(BusinessContext, "Executing Add()")

			' The base creates and adds the item. The cast throws if the base produces an object
			' that is not a CommitteeMemberListHouseholdMemberView.
			Return CType(MyBase.Add(), CommitteeMemberListHouseholdMemberView)
		End Function
		'/ <exclude />
		Public Overridable Shadows Sub Remove(ByVal Item As CommitteeMemberListHouseholdMemberView)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeMemberListHouseholdMemberView)")

			' Shadows hides the base Remove for callers that use this type; the item is handed to
			' the base unchanged.
			MyBase.Remove(Item)

		End Sub
		''' <summary>
		''' Builds one Schema that describes every property of the item view, then adds it to
		''' Schemas at the end. Each property block follows the same pattern: Name is the .NET
		''' property, ColumnName is the view column, TypeRef is a type reference, and string
		''' properties carry MinLength 0 with a MaxLength. The optional arguments override the
		''' schema name and the item caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")

			_logger.Debug("Entering InitializeSchema")

			Dim sch As New Schema
			' IsNullOrEmpty means an omitted argument and Nothing both fall back to the default.
			' For example, InitializeSchema() names the schema after _List.FullName.
			If Not String.IsNullOrEmpty(strFullName) Then
				sch.Name = strFullName
			Else
				sch.Name = _List.FullName
			End If

			' Same fallback rule for the caption: only a non-empty value replaces the default
			' text.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				sch.ItemCaption = strItemCaption
			Else
				sch.ItemCaption = "Committee Member List Household Member View"
			End If

			' The schema points at a view rather than a table, as DatabaseObjectType states below.
			sch.TableName = "COM_MEMBER_LIST_HH_MEMBER_VW"
			sch.UsePrimarySearchGroup = True

			sch.DatabaseObjectType = DatabaseObjectTypeEnum.View

			' Date properties are value properties of type DateTime with TypeRef datetime. Unlike
			' the string blocks, they set no length limits.
			Dim beginDateInfo As New DateValuePropertyInfo
			With beginDateInfo
				.Name = "BeginDate"
				.ColumnName = "BEGIN_DATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Begin Date"
				.IsValueType = True
				' BeginDate is required, while EndDate further down is not, so only the start date
				' must be present.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(beginDateInfo)

			' String value blocks such as this one bound the text between MinLength 0 and a fixed
			' MaxLength, here 40 characters.
			Dim cityInfo As New StringValuePropertyInfo
			With cityInfo
				.Name = "City"
				.ColumnName = "CITY"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
			End With
			sch.Add(cityInfo)

			Dim commentsInfo As New StringValuePropertyInfo
			With commentsInfo
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 2000
			End With
			sch.Add(commentsInfo)

			Dim committeeCustomerIdInfo As New StringValuePropertyInfo
			With committeeCustomerIdInfo
				.Name = "CommitteeCustomerId"
				.ColumnName = "Committee_Customer_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Committee ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The maximum length is read from the cached application parameter CUS /
				' CUSTOMER_ID_LENGTH each time a schema is built, rather than fixed. The same
				' lookup is repeated for the other three customer id properties, each with a new
				' BusinessContext, so all four share one limit.
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			sch.Add(committeeCustomerIdInfo)

			Dim committeeLastFirstNameInfo As New StringValuePropertyInfo
			With committeeLastFirstNameInfo
				.Name = "CommitteeLastFirstName"
				.ColumnName = "COM_LAST_FIRST_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LAST_NAME"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			sch.Add(committeeLastFirstNameInfo)

			' Long properties set no MinLength or MaxLength; only CustomerHouseholdMemberId below
			' adds a MaxValue.
			Dim committeeMemberIdInfo As New LongValuePropertyInfo
			With committeeMemberIdInfo
				.Name = "CommitteeMemberId"
				.ColumnName = "COM_COMMITTEE_MEMBER_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Committee Member Id"
				.IsValueType = True
				.IsRequired = True
				' The only property in this schema with a KeyPosition, which makes
				' CommitteeMemberId the key that the Fill(Long) overload filters on.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(committeeMemberIdInfo)

			Dim committeeNameInfo As New StringValuePropertyInfo
			With committeeNameInfo
				.Name = "CommitteeName"
				.ColumnName = "Committee_Name"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Committee Name"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			sch.Add(committeeNameInfo)

			' Integer sub id that pairs with CommitteeCustomerId; together they form the key used
			' by the CommitteeInfo relationship near the end.
			Dim committeeSubIdInfo As New IntegerValuePropertyInfo
			With committeeSubIdInfo
				.Name = "CommitteeSubId"
				.ColumnName = "Committee_Sub_ID"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(committeeSubIdInfo)

			' Uses the CUSTOMER_ID TypeRef and the same parameter-driven length as the other
			' customer ids.
			Dim customerHouseholdIdInfo As New StringValuePropertyInfo
			With customerHouseholdIdInfo
				.Name = "CustomerHouseholdId"
				.ColumnName = "CUS_HOUSEHOLD_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer Household Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			sch.Add(customerHouseholdIdInfo)

			Dim customerHouseholdMemberIdInfo As New LongValuePropertyInfo
			With customerHouseholdMemberIdInfo
				.Name = "CustomerHouseholdMemberId"
				.ColumnName = "CUS_HH_MEMBER_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer Household Member Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				' Caps the id at twelve digits. The literal is too large for Integer, so VB types
				' it as Long.
				.MaxValue = 999999999999
			End With
			sch.Add(customerHouseholdMemberIdInfo)

			' Not marked IsRequired, unlike BeginDate.
			Dim endDateInfo As New DateValuePropertyInfo
			With endDateInfo
				.Name = "EndDate"
				.ColumnName = "END_DATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "End Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(endDateInfo)

			Dim formattedAddressInfo As New StringValuePropertyInfo
			With formattedAddressInfo
				.Name = "FormattedAddress"
				.ColumnName = "FORMATTED_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Formatted Address"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			sch.Add(formattedAddressInfo)

			Dim lastFirstNameInfo As New StringValuePropertyInfo
			With lastFirstNameInfo
				.Name = "LastFirstName"
				.ColumnName = "LAST_FIRST_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			sch.Add(lastFirstNameInfo)


			' Master id half of the member's customer key. MemberSubCustomerId below is the other
			' half, and both feed the MemberCustomerInfo relationship.
			Dim memberMasterCustomerIdInfo As New StringValuePropertyInfo
			With memberMasterCustomerIdInfo
				.Name = "MemberMasterCustomerId"
				.ColumnName = "Member_Master_Customer_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Member ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			sch.Add(memberMasterCustomerIdInfo)


			Dim memberNameInfo As New StringValuePropertyInfo
			With memberNameInfo
				.Name = "MemberName"
				.ColumnName = "Member_Name"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Member Name"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			sch.Add(memberNameInfo)

			Dim memberSubCustomerIdInfo As New IntegerValuePropertyInfo
			With memberSubCustomerIdInfo
				.Name = "MemberSubCustomerId"
				.ColumnName = "Member_Sub_Customer_ID"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(memberSubCustomerIdInfo)

			' Organization and organization unit ids are both limited to 8 characters.
			Dim organizationIdInfo As New StringValuePropertyInfo
			With organizationIdInfo
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			sch.Add(organizationIdInfo)

			Dim organizationUnitIdInfo As New StringValuePropertyInfo
			With organizationUnitIdInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			sch.Add(organizationUnitIdInfo)

			' Description text for the participation status. The code itself is a separate
			' CodePropertyInfo, ParticipationStatusCode, further down.
			Dim participationStatusDescInfo As New StringValuePropertyInfo
			With participationStatusDescInfo
				.Name = "ParticipationStatusDesc"
				.ColumnName = "Participation_Status"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Status"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			sch.Add(participationStatusDescInfo)

			' Same split as for participation status: PositionDesc holds the text and PositionCode
			' holds the code.
			Dim positionDescInfo As New StringValuePropertyInfo
			With positionDescInfo
				.Name = "PositionDesc"
				.ColumnName = "Position_Desc"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Position"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			sch.Add(positionDescInfo)

			Dim postalCodeInfo As New StringValuePropertyInfo
			With postalCodeInfo
				.Name = "PostalCode"
				.ColumnName = "POSTAL_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Postal"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "POSTAL_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 15
			End With
			sch.Add(postalCodeInfo)

			Dim primaryEmailAddressInfo As New StringValuePropertyInfo
			With primaryEmailAddressInfo
				.Name = "PrimaryEmailAddress"
				.ColumnName = "PRIMARY_EMAIL_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Primary Email"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 100
			End With
			sch.Add(primaryEmailAddressInfo)


			' Master and sub halves of the representing customer's key, matched by the
			' RepresentingCustomerInfo relationship.
			Dim representingMasterCustomerInfo As New StringValuePropertyInfo
			With representingMasterCustomerInfo
				.Name = "RepresentingMasterCustomer"
				.ColumnName = "REPRESENTING_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Representing"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			sch.Add(representingMasterCustomerInfo)

			Dim representingSubCustomerInfo As New IntegerValuePropertyInfo
			With representingSubCustomerInfo
				.Name = "RepresentingSubCustomer"
				.ColumnName = "REPRESENTING_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Representing Sub Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
			End With
			sch.Add(representingSubCustomerInfo)
			Dim representNameInfo As New StringValuePropertyInfo
			With representNameInfo
				.Name = "RepresentName"
				.ColumnName = "Represent_Name"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Represent Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			sch.Add(representNameInfo)

			Dim stateInfo As New StringValuePropertyInfo
			With stateInfo
				.Name = "State"
				.ColumnName = "STATE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "STATE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
			End With
			sch.Add(stateInfo)
			' Stored as Integer with a MaxValue of 999, so at most three digits.
			Dim vipCommitteePriorityInfo As New IntegerValuePropertyInfo
			With vipCommitteePriorityInfo
				.Name = "VipCommitteePriority"
				.ColumnName = "VIP_COMMITTEE_PRIORITY"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Committee Priority"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxValue = 999
			End With
			sch.Add(vipCommitteePriorityInfo)


			' Code properties use PropertyType Code and resolve their values through an
			' application code lookup. The literal parameters Subsystem COM and Type
			' PARTICIPATION_STATUS select which set of codes applies.
			Dim participationStatusCodeInfo As New CodePropertyInfo
			With participationStatusCodeInfo
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "ParticipationStatusCode"
				.ColumnName = "PARTICIPATION_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Participation Status"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "COM"))
				.Parameters.Add(New CodeParameter("Type", "PARTICIPATION_STATUS"))
			End With
			sch.Add(participationStatusCodeInfo)


			' Same lookup form as ParticipationStatusCode, with Type POSITION.
			Dim positionCodeInfo As New CodePropertyInfo
			With positionCodeInfo
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "PositionCode"
				.ColumnName = "POSITION_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Position"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "COM"))
				.Parameters.Add(New CodeParameter("Type", "POSITION"))
			End With
			sch.Add(positionCodeInfo)

			' Differs from the other code properties: it uses AppSubcodeLookup and adds a Code
			' parameter, built with a third True argument, that names the PositionCode property
			' just above instead of a literal value. It shares that property's Subsystem and Type.
			Dim positionSubcodeInfo As New CodePropertyInfo
			With positionSubcodeInfo
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppSubcodeLookup"
				.Name = "PositionSubcode"
				.ColumnName = "POSITION_SUBCODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Position Subcode"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Code", "PositionCode", True))
				.Parameters.Add(New CodeParameter("Subsystem", "COM"))
				.Parameters.Add(New CodeParameter("Type", "POSITION"))
			End With
			sch.Add(positionSubcodeInfo)


			' Required code looked up with Type VOTING_STATUS. Unlike participation status and
			' position, no separate description column is defined for it here.
			Dim votingStatusCodeInfo As New CodePropertyInfo
			With votingStatusCodeInfo
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "VotingStatusCode"
				.ColumnName = "VOTING_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Voting Status"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "COM"))
				.Parameters.Add(New CodeParameter("Type", "VOTING_STATUS"))
			End With
			sch.Add(votingStatusCodeInfo)



			' Relationship list properties. Each links this item to at most one Customer
			' (MinOccurs 0, MaxOccurs 1, given as strings) through the Customers collection,
			' matching a pair of this view's columns to the customer's SubCustomerId and
			' MasterCustomerId. The three lists differ only in which pair they use: committee,
			' member or representing customer.
			Dim committeeCustomerList As New ListPropertyInfo
			With committeeCustomerList
				.Name = "CommitteeInfo"
				.Type = GetType(API.Generated.CustomerInfo.Customer)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "CommitteeInfo"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = "0"
				.Relationship.MaxOccurs = "1"
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				' Each RelationshipPair maps a property of this view to a Customer property. A row
				' matches the Customer whose SubCustomerId and MasterCustomerId equal the row's
				' CommitteeSubId and CommitteeCustomerId.
				.Relationship.Add(New RelationshipPair("CommitteeSubId", "SubCustomerId", True))
				.Relationship.Add(New RelationshipPair("CommitteeCustomerId", "MasterCustomerId", True))
			End With
			sch.Add(committeeCustomerList)
			Dim memberCustomerList As New ListPropertyInfo
			With memberCustomerList
				.Name = "MemberCustomerInfo"
				.Type = GetType(API.Generated.CustomerInfo.Customer)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Member Customer Info"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = "0"
				.Relationship.MaxOccurs = "1"
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("MemberSubCustomerId", "SubCustomerId", True))
				.Relationship.Add(New RelationshipPair("MemberMasterCustomerId", "MasterCustomerId", True))
			End With
			sch.Add(memberCustomerList)
			Dim representingCustomerList As New ListPropertyInfo
			With representingCustomerList
				.Name = "RepresentingCustomerInfo"
				.Type = GetType(API.Generated.CustomerInfo.Customer)
				.PropertyType = PropertyTypeEnum.List
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = "0"
				.Relationship.MaxOccurs = "1"
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("RepresentingSubCustomer", "SubCustomerId", True))
				.Relationship.Add(New RelationshipPair("RepresentingMasterCustomer", "MasterCustomerId", True))
			End With
			sch.Add(representingCustomerList)
			' The schema is registered only after every property and relationship has been added,
			' so this method never hands Schemas a partly built schema.
			Me.Schemas.Add(sch)

			_logger.Debug("Exiting InitializeSchema")

		End Sub
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Resolves the item type the same way InitializeClass resolves _ItemType, so the
			' descriptors describe that resolved class.
			Dim BusinessObjectType As Type = [Global].App.GetAPITypeForInterface(GetType(CommitteeMemberListHouseholdMemberView))
			' FlattenHierarchy with Public and Static finds a public static PropertyDescriptors
			' method declared on that type or inherited from a base class.
			Dim method As System.Reflection.MethodInfo = BusinessObjectType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
			If method Is Nothing Then
				' When no such method exists, the descriptors come from TypeDescriptor's standard
				' reflection over the type's properties.
				Return TypeDescriptor.GetProperties(BusinessObjectType)
			Else
				' Invoked as a static call with no target and no arguments; the result is cast to
				' PropertyDescriptorCollection.
				Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function
#End Region


	End Class
End Namespace
