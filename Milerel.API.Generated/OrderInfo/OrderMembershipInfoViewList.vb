' Exposes rows of the ORD_MEMBERSHIP_INFO_VW database view as a typed, bindable collection of
' OrderMembershipInfoView items. InitializeClass records the declared list and item types and the
' types the application maps them to. InitializeSchema then builds a Schema that maps each item
' property to a view column, with four key columns, required flags, lengths and ranges, and falls
' back to _List for its name. Fill sets those four keys as filter criteria and then calls the
' parameterless Fill. Find and FindAll apply a caller's predicate to what Expand returns, and the
' Expand, Add and Remove members log a line and delegate to BusinessObjectCollection, returning
' results typed as this list or its item.
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS
Imports TIMSS.Enumerations

Namespace OrderInfo

	''' <summary>
	''' Serializable together with ListBindable(True) lets the list be serialized and offered to
	''' data-binding designers as a list source; Description gives designers the plain class name.
	''' </summary>
	<Global.System.Serializable(), _
	Global.System.ComponentModel.Description("OrderMembershipInfoViewList"), _
	Global.System.ComponentModel.Bindable(True), Global.System.ComponentModel.ListBindable(True)> _
	Public Class OrderMembershipInfoViewList
		Inherits BusinessObjectCollection
		
		''' <summary>
		''' One logger is shared by every instance and is created once, when the type is
		''' initialized. The text each method logs is written by hand, so renaming a method does not
		''' change its log message until that string is edited.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		#Region "Constructors"
		
		''' <summary>
		''' All four constructors only forward to the matching BusinessObjectCollection constructor
		''' and add no state of their own, so this list's own setup lives in the InitializeClass and
		''' InitializeSchema overrides.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Passes the user, organization and organization unit strings straight on; no check for
		''' empty values happens here.
		''' </summary>
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		''' <summary>
		''' Forwards the name and parent object unchanged; InitializeClass assigns its default name
		''' only while Name is still empty.
		''' </summary>
		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' Has the constructor signature .NET uses for ISerializable deserialization, so the
		''' Serializable list can be rebuilt from a stream through the base class.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		#End Region
		
        ''' <summary>
        ''' Sets the list's identity and type metadata. _List must hold a type before
        ''' InitializeSchema runs without a full name, because that method reads _List.FullName as
        ''' its fallback schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Keeps any name already assigned and fills in the class name only when it is empty;
			' for example, a Name of "" becomes "OrderMembershipInfoViewList".
			If Name.Length = 0 Then Name = "OrderMembershipInfoViewList"
			MilerelNamespace = NamespaceEnum.OrderInfo
			
			' _List and _Item hold the declared list and item types, while _ListType and _ItemType
			' hold whatever types [Global].App maps them to. The concrete classes used at run time
			' can therefore differ from these declarations.
			_List = GetType(OrderInfo.OrderMembershipInfoViewList)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(OrderInfo.OrderMembershipInfoView)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		#Region "Properties"
		
        ''' <summary>
        ''' Shadows the base indexer to return the item type and to turn an out-of-range index into
        ''' Nothing instead of an exception. With Count 3, indexes 0 to 2 reach the base, while 3 or
        ''' -1 give Nothing, so callers must check the result for Nothing.
        ''' </summary>
        Public Shadows Default ReadOnly Property Item(nIndex As Integer) As OrderMembershipInfoView
            Get
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

		#End Region

		#Region "Methods"
		
		''' <summary>
		''' Match is checked first, so a missing predicate fails before Expand runs. The method
		''' returns the first element the predicate accepts, or Nothing when none does or the
		''' expanded result is empty.
		''' </summary>
		Public Function Find(Match As Predicate(Of OrderMembershipInfoView)) As OrderMembershipInfoView
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderMembershipInfoView))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			
			' Expand() binds to this class's Shadows overload, so the call is logged. Each element
			' is cast with DirectCast, so an element that is not an OrderMembershipInfoView raises
			' InvalidCastException here.
			Return Expand().Select(Function(obj) DirectCast(obj, OrderMembershipInfoView)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function
		
		''' <summary>
		''' Runs the same search as Find but collects every accepted element, in enumeration order,
		''' into a new List. No match yields an empty list, never Nothing.
		''' </summary>
		Public Function FindAll(Match As Predicate(Of OrderMembershipInfoView)) As List(Of OrderMembershipInfoView)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMembershipInfoView))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			
			Return Expand().Select(Function(obj) DirectCast(obj, OrderMembershipInfoView)).Where(Function(obj) Match(obj)).ToList()
		End Function
		
''' <summary>
''' Shadows rather than overrides the base method, so a caller holding this object as a
''' BusinessObjectCollection reaches the base Expand directly and skips this log line. The base
''' result is returned typed as this list.
''' </summary>
Public Shadows Function Expand() As OrderMembershipInfoViewList
    _logger.Debug(BusinessContext, "Executing Expand()")
    Return MyBase.Expand()
End Function
		
''' <summary>
''' Passes the caller's filter on unchanged; what the filter restricts is decided by the base
''' Expand.
''' </summary>
Public Shadows Function Expand(newFilter As Filter) As OrderMembershipInfoViewList
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
    Return MyBase.Expand(newFilter)
End Function
''' <summary>
''' The append flag goes through untouched, so its meaning is the base class's; this overload only
''' adds logging and the narrower return type.
''' </summary>
Public Shadows Function Expand(newFilter As Filter, append As Boolean) As OrderMembershipInfoViewList
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return MyBase.Expand(newFilter, append)
End Function
''' <summary>
''' Builds a lookup on the four properties that InitializeSchema gives KeyPosition 1 to 4:
''' OrderNumber, OrderLineNumber, ShipMasterCustomerId and ShipSubCustomerId. OrganizationId and
''' OrganizationUnitId are required in the schema but have no KeyPosition, so they are not part of
''' this filter.
''' </summary>
Public Overridable Overloads Sub Fill(OrderNumber As String, OrderLineNumber As Decimal, ShipMasterCustomerId As String, ShipSubCustomerId As Integer)
    _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal ShipMasterCustomerId As String,ByVal ShipSubCustomerId As Integer)")
    ' Reset runs before the Add calls, so the four key values go into a filter that Reset has just
    ' prepared rather than being layered onto criteria from an earlier call.
    Filter.Reset()
    ' Criteria are named by schema property Name, not by column name. For example, Fill("A100",
    ' 2D, "C1", 0) adds the pairs OrderNumber/"A100", OrderLineNumber/2, ShipMasterCustomerId/"C1"
    ' and ShipSubCustomerId/0.
    Filter.Add("OrderNumber", OrderNumber)
    Filter.Add("OrderLineNumber", OrderLineNumber)
    Filter.Add("ShipMasterCustomerId", ShipMasterCustomerId)
    Filter.Add("ShipSubCustomerId", ShipSubCustomerId)
    ' The parameterless Fill overload is called only after all four criteria are in place.
    Fill()
End Sub
''' <summary>
''' Returns an index computed from Count after the base Add, not from any value the base returns. If
''' Count is 5 afterwards, the result is 4, which is the new item's position when the base appends
''' at the end.
''' </summary>
Public Overridable Shadows Function Add(Item As OrderMembershipInfoView) As Integer
    _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMembershipInfoView)")
    MyBase.Add(Item)
    Return Me.Count - 1
End Function
''' <summary>
''' Lets the base create the new item and returns it typed as OrderMembershipInfoView.
''' </summary>
Public Overridable Shadows Function Add() As OrderMembershipInfoView
    _logger.Debug(BusinessContext, "Executing Add()")
    Return MyBase.Add()
End Function
''' <summary>
''' Only logs and forwards; what happens for an item not in the list is up to the base class.
''' </summary>
Public Overridable Shadows Sub Remove(Item As OrderMembershipInfoView)
    _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMembershipInfoView)")
    MyBase.Remove(Item)
End Sub

		#End Region
		
		#Region "Schema"
		
		''' <summary>
		''' Builds a fresh Schema on every call and registers it only at the end. An argument left
		''' empty or Nothing falls back: the name to _List.FullName, which needs InitializeClass to
		''' have run first, and the caption to "Order Membership Info View".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Schema = New Schema
			
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Order Membership Info View"
			End If
			' Maps the list to the ORD_MEMBERSHIP_INFO_VW view, and DatabaseObjectType records
			' that this source is a view.
			objSchema.TableName = "ORD_MEMBERSHIP_INFO_VW"
			
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View
			
			
			' Every property block follows one pattern. Name is the .NET property, ColumnName the
			' view column, Type the CLR type and TypeRef a domain or SQL type name. A block is
			' added to the schema only after all its settings are made.
			Dim propAssociateClassCode As New StringValuePropertyInfo
			propAssociateClassCode.Name = "AssociateClassCode"
			propAssociateClassCode.ColumnName = "ASSOCIATE_CLASS_CODE"
			propAssociateClassCode.Type = GetType(String)
			propAssociateClassCode.PropertyType = PropertyTypeEnum.Value
			propAssociateClassCode.Caption = "Associate Class Code"
			propAssociateClassCode.IsValueType = True
			propAssociateClassCode.IsNumberGeneratedUpfront = False
			propAssociateClassCode.Unicode = False
			propAssociateClassCode.TypeRef = "varchar"
			propAssociateClassCode.AccessModifier = AccessModifiers.Public
			
			' Length limits are set on only some string properties; this one allows 0 to 8000
			' characters, as Association and Membership do.
			propAssociateClassCode.MinLength = 0
			propAssociateClassCode.MaxLength = 8000
			
			objSchema.Add(propAssociateClassCode)
			
			Dim propAssociateClassDescr As New StringValuePropertyInfo
			propAssociateClassDescr.Name = "AssociateClassDescr"
			' ColumnName is used exactly as written; here it differs from Name in both case and
			' spelling.
			propAssociateClassDescr.ColumnName = "Associate_class_desc"
			propAssociateClassDescr.Type = GetType(String)
			propAssociateClassDescr.PropertyType = PropertyTypeEnum.Value
			propAssociateClassDescr.Caption = "Associate Class Descr"
			propAssociateClassDescr.IsValueType = True
			propAssociateClassDescr.IsNumberGeneratedUpfront = False
			propAssociateClassDescr.Unicode = False
			propAssociateClassDescr.TypeRef = "varchar"
			propAssociateClassDescr.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propAssociateClassDescr)
			
			Dim propAssociateStatusDate As New DateValuePropertyInfo
			propAssociateStatusDate.Name = "AssociateStatusDate"
			propAssociateStatusDate.ColumnName = "Associate_Status_Date"
			propAssociateStatusDate.Type = GetType(DateTime)
			propAssociateStatusDate.PropertyType = PropertyTypeEnum.Value
			propAssociateStatusDate.Caption = "Associate Status Date"
			propAssociateStatusDate.IsValueType = True
			propAssociateStatusDate.IsNumberGeneratedUpfront = False
			propAssociateStatusDate.Unicode = False
			propAssociateStatusDate.TypeRef = "varchar"
			propAssociateStatusDate.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propAssociateStatusDate)
			
			Dim propAssociateStatusDescr As New StringValuePropertyInfo
			propAssociateStatusDescr.Name = "AssociateStatusDescr"
			propAssociateStatusDescr.ColumnName = "Associate_status_desc"
			propAssociateStatusDescr.Type = GetType(String)
			propAssociateStatusDescr.PropertyType = PropertyTypeEnum.Value
			propAssociateStatusDescr.Caption = "Associate Status Descr"
			propAssociateStatusDescr.IsValueType = True
			propAssociateStatusDescr.IsNumberGeneratedUpfront = False
			propAssociateStatusDescr.Unicode = False
			propAssociateStatusDescr.TypeRef = "varchar"
			propAssociateStatusDescr.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propAssociateStatusDescr)
			
			Dim propAssociation As New StringValuePropertyInfo
			propAssociation.Name = "Association"
			propAssociation.ColumnName = "Association"
			propAssociation.Type = GetType(String)
			propAssociation.PropertyType = PropertyTypeEnum.Value
			propAssociation.Caption = "Association"
			propAssociation.IsValueType = True
			propAssociation.IsNumberGeneratedUpfront = False
			propAssociation.Unicode = False
			propAssociation.TypeRef = "varchar"
			propAssociation.AccessModifier = AccessModifiers.Public
			
			propAssociation.MinLength = 0
			propAssociation.MaxLength = 8000
			
			objSchema.Add(propAssociation)
			
			Dim propCorpName As New StringValuePropertyInfo
			propCorpName.Name = "CorpName"
			propCorpName.ColumnName = "CORP_NAME"
			propCorpName.Type = GetType(String)
			propCorpName.PropertyType = PropertyTypeEnum.Value
			propCorpName.Caption = "Corp Name"
			propCorpName.IsValueType = True
			propCorpName.IsNumberGeneratedUpfront = False
			propCorpName.Unicode = False
			propCorpName.TypeRef = "varchar"
			propCorpName.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propCorpName)
			
			Dim propCorporateMasterCustomerID As New StringValuePropertyInfo
			propCorporateMasterCustomerID.Name = "CorporateMasterCustomerID"
			propCorporateMasterCustomerID.ColumnName = "CORP_MAST_CUST_ID"
			propCorporateMasterCustomerID.Type = GetType(String)
			propCorporateMasterCustomerID.PropertyType = PropertyTypeEnum.Value
			propCorporateMasterCustomerID.Caption = "Corporate Master Customer ID"
			propCorporateMasterCustomerID.IsValueType = True
			propCorporateMasterCustomerID.IsNumberGeneratedUpfront = False
			propCorporateMasterCustomerID.Unicode = False
			propCorporateMasterCustomerID.TypeRef = "CUSTOMER_ID"
			propCorporateMasterCustomerID.AccessModifier = AccessModifiers.Public
			
			propCorporateMasterCustomerID.MinLength = 0
			' MaxLength comes from the cached application parameter CUS / CUSTOMER_ID_LENGTH, read
			' with a new BusinessContext, rather than from a fixed number. CInt turns a stored
			' "10" into 10, and a value CInt cannot convert throws, which stops the schema build.
			propCorporateMasterCustomerID.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS","CUSTOMER_ID_LENGTH").ParameterValue)
			
			objSchema.Add(propCorporateMasterCustomerID)
			
			Dim propCorporateSubCustomerID As New IntegerValuePropertyInfo
			propCorporateSubCustomerID.Name = "CorporateSubCustomerID"
			propCorporateSubCustomerID.ColumnName = "CORP_SUB_CUST_ID"
			propCorporateSubCustomerID.Type = GetType(Integer)
			propCorporateSubCustomerID.PropertyType = PropertyTypeEnum.Value
			propCorporateSubCustomerID.Caption = "Corporate Sub Customer ID"
			propCorporateSubCustomerID.IsValueType = True
			propCorporateSubCustomerID.IsNumberGeneratedUpfront = False
			propCorporateSubCustomerID.Unicode = False
			propCorporateSubCustomerID.TypeRef = "SUB_SEQUENCE"
			propCorporateSubCustomerID.AccessModifier = AccessModifiers.Public
			
			' Allows 0 to 999, whereas ShipSubCustomerId below, with the same SUB_SEQUENCE
			' TypeRef, allows -999 to 999.
			propCorporateSubCustomerID.MinValue = 0
			propCorporateSubCustomerID.MaxValue = 999
			
			objSchema.Add(propCorporateSubCustomerID)
			
			Dim propCurrencyCode As New StringValuePropertyInfo
			propCurrencyCode.Name = "CurrencyCode"
			propCurrencyCode.ColumnName = "CURRENCY_CODE"
			propCurrencyCode.Type = GetType(String)
			propCurrencyCode.PropertyType = PropertyTypeEnum.Value
			propCurrencyCode.Caption = "CurrencyCode"
			propCurrencyCode.IsValueType = True
			propCurrencyCode.IsNumberGeneratedUpfront = False
			propCurrencyCode.Unicode = False
			propCurrencyCode.TypeRef = "CODE_CODE"
			propCurrencyCode.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propCurrencyCode)
			
			' A Long with the NUMERIC_ID TypeRef, but unlike ProductId it has no MinValue or
			' MaxValue.
			Dim propCustomerCreditCardProfileId As New LongValuePropertyInfo
			propCustomerCreditCardProfileId.Name = "CustomerCreditCardProfileId"
			propCustomerCreditCardProfileId.ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
			propCustomerCreditCardProfileId.Type = GetType(Long)
			propCustomerCreditCardProfileId.PropertyType = PropertyTypeEnum.Value
			propCustomerCreditCardProfileId.Caption = "Customer Credit Card Profile Id"
			propCustomerCreditCardProfileId.IsValueType = True
			propCustomerCreditCardProfileId.IsNumberGeneratedUpfront = False
			propCustomerCreditCardProfileId.Unicode = False
			propCustomerCreditCardProfileId.TypeRef = "NUMERIC_ID"
			propCustomerCreditCardProfileId.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propCustomerCreditCardProfileId)
			
			Dim propCycleBeginDate As New DateValuePropertyInfo
			propCycleBeginDate.Name = "CycleBeginDate"
			propCycleBeginDate.ColumnName = "CYCLE_BEGIN_DATE"
			propCycleBeginDate.Type = GetType(DateTime)
			propCycleBeginDate.PropertyType = PropertyTypeEnum.Value
			propCycleBeginDate.Caption = "Begin Date"
			propCycleBeginDate.IsValueType = True
			propCycleBeginDate.IsNumberGeneratedUpfront = False
			propCycleBeginDate.Unicode = False
			propCycleBeginDate.TypeRef = "datetime"
			propCycleBeginDate.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propCycleBeginDate)
			
			Dim propCycleEndDate As New DateValuePropertyInfo
			propCycleEndDate.Name = "CycleEndDate"
			propCycleEndDate.ColumnName = "CYCLE_END_DATE"
			propCycleEndDate.Type = GetType(DateTime)
			propCycleEndDate.PropertyType = PropertyTypeEnum.Value
			propCycleEndDate.Caption = "End Date"
			propCycleEndDate.IsValueType = True
			propCycleEndDate.IsNumberGeneratedUpfront = False
			propCycleEndDate.Unicode = False
			propCycleEndDate.TypeRef = "datetime"
			propCycleEndDate.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propCycleEndDate)
			
			' Every BooleanValuePropertyInfo in this schema uses the TypeRef YES_NO.
			Dim propDonationFlag As New BooleanValuePropertyInfo
			propDonationFlag.Name = "DonationFlag"
			propDonationFlag.ColumnName = "DONATION_FLAG"
			propDonationFlag.Type = GetType(Boolean)
			propDonationFlag.PropertyType = PropertyTypeEnum.Value
			propDonationFlag.Caption = "Is a Donation"
			propDonationFlag.IsValueType = True
			propDonationFlag.IsNumberGeneratedUpfront = False
			propDonationFlag.Unicode = False
			propDonationFlag.TypeRef = "YES_NO"
			propDonationFlag.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propDonationFlag)
			
			Dim propFulfillStatusCode As New StringValuePropertyInfo
			propFulfillStatusCode.Name = "FulfillStatusCode"
			propFulfillStatusCode.ColumnName = "FULFILL_STATUS_CODE"
			propFulfillStatusCode.Type = GetType(String)
			propFulfillStatusCode.PropertyType = PropertyTypeEnum.Value
			propFulfillStatusCode.Caption = "Fulfill Status"
			propFulfillStatusCode.IsValueType = True
			propFulfillStatusCode.IsNumberGeneratedUpfront = False
			propFulfillStatusCode.Unicode = False
			propFulfillStatusCode.TypeRef = "CODE_CODE"
			propFulfillStatusCode.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propFulfillStatusCode)
			
			Dim propFulfillStatusDescr As New StringValuePropertyInfo
			propFulfillStatusDescr.Name = "FulfillStatusDescr"
			propFulfillStatusDescr.ColumnName = "FULFILL_STATUS_DESCR"
			propFulfillStatusDescr.Type = GetType(String)
			propFulfillStatusDescr.PropertyType = PropertyTypeEnum.Value
			propFulfillStatusDescr.Caption = "Fulfill Status Descr"
			propFulfillStatusDescr.IsValueType = True
			propFulfillStatusDescr.IsNumberGeneratedUpfront = False
			propFulfillStatusDescr.Unicode = False
			propFulfillStatusDescr.TypeRef = "varchar"
			propFulfillStatusDescr.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propFulfillStatusDescr)
			
			Dim propGraceDate As New DateValuePropertyInfo
			propGraceDate.Name = "GraceDate"
			propGraceDate.ColumnName = "GRACE_DATE"
			propGraceDate.Type = GetType(DateTime)
			propGraceDate.PropertyType = PropertyTypeEnum.Value
			propGraceDate.Caption = "Grace Date"
			propGraceDate.IsValueType = True
			propGraceDate.IsNumberGeneratedUpfront = False
			propGraceDate.Unicode = False
			propGraceDate.TypeRef = "datetime"
			propGraceDate.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propGraceDate)
			
			Dim propIncludeInMemberCountsFlag As New BooleanValuePropertyInfo
			propIncludeInMemberCountsFlag.Name = "IncludeInMemberCountsFlag"
			propIncludeInMemberCountsFlag.ColumnName = "INCLUDE_IN_MEMBER_COUNTS_FLAG"
			propIncludeInMemberCountsFlag.Type = GetType(Boolean)
			propIncludeInMemberCountsFlag.PropertyType = PropertyTypeEnum.Value
			propIncludeInMemberCountsFlag.Caption = "Include In Member Counts Flag"
			propIncludeInMemberCountsFlag.IsValueType = True
			propIncludeInMemberCountsFlag.IsNumberGeneratedUpfront = False
			propIncludeInMemberCountsFlag.Unicode = False
			propIncludeInMemberCountsFlag.TypeRef = "YES_NO"
			propIncludeInMemberCountsFlag.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propIncludeInMemberCountsFlag)
			
			Dim propInitialBeginDate As New DateValuePropertyInfo
			propInitialBeginDate.Name = "InitialBeginDate"
			propInitialBeginDate.ColumnName = "INITIAL_BEGIN_DATE"
			propInitialBeginDate.Type = GetType(DateTime)
			propInitialBeginDate.PropertyType = PropertyTypeEnum.Value
			propInitialBeginDate.Caption = "Initial Begin Date"
			propInitialBeginDate.IsValueType = True
			propInitialBeginDate.IsNumberGeneratedUpfront = False
			propInitialBeginDate.Unicode = False
			propInitialBeginDate.TypeRef = "datetime"
			propInitialBeginDate.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propInitialBeginDate)
			
			Dim propLineStatusCode As New StringValuePropertyInfo
			propLineStatusCode.Name = "LineStatusCode"
			propLineStatusCode.ColumnName = "LINE_STATUS_CODE"
			propLineStatusCode.Type = GetType(String)
			propLineStatusCode.PropertyType = PropertyTypeEnum.Value
			propLineStatusCode.Caption = "Line Status"
			propLineStatusCode.IsValueType = True
			propLineStatusCode.IsNumberGeneratedUpfront = False
			propLineStatusCode.Unicode = False
			propLineStatusCode.TypeRef = "CODE_CODE"
			propLineStatusCode.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propLineStatusCode)
			
			Dim propLineStatusDescr As New StringValuePropertyInfo
			propLineStatusDescr.Name = "LineStatusDescr"
			propLineStatusDescr.ColumnName = "LINE_STATUS_DESCR"
			propLineStatusDescr.Type = GetType(String)
			propLineStatusDescr.PropertyType = PropertyTypeEnum.Value
			propLineStatusDescr.Caption = "Line Status Descr"
			propLineStatusDescr.IsValueType = True
			propLineStatusDescr.IsNumberGeneratedUpfront = False
			propLineStatusDescr.Unicode = False
			propLineStatusDescr.TypeRef = "varchar"
			propLineStatusDescr.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propLineStatusDescr)
			
			Dim propMembership As New StringValuePropertyInfo
			propMembership.Name = "Membership"
			propMembership.ColumnName = "Membership"
			propMembership.Type = GetType(String)
			propMembership.PropertyType = PropertyTypeEnum.Value
			propMembership.Caption = "Membership"
			propMembership.IsValueType = True
			propMembership.IsNumberGeneratedUpfront = False
			propMembership.Unicode = False
			propMembership.TypeRef = "varchar"
			propMembership.AccessModifier = AccessModifiers.Public
			
			propMembership.MinLength = 0
			propMembership.MaxLength = 8000
			
			objSchema.Add(propMembership)
			
			Dim propOrderDate As New StringValuePropertyInfo
			propOrderDate.Name = "OrderDate"
			propOrderDate.ColumnName = "ORDER_DATE"
			propOrderDate.Type = GetType(String)
			propOrderDate.PropertyType = PropertyTypeEnum.Value
			propOrderDate.Caption = "Order Date"
			propOrderDate.IsValueType = True
			propOrderDate.IsNumberGeneratedUpfront = False
			propOrderDate.Unicode = False
			propOrderDate.TypeRef = "datetime"
			propOrderDate.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propOrderDate)
			
			' Required, with KeyPosition 2. The Decimal is limited to -999 through 999, the same
			' range RelatedLineNumber uses, and Fill takes this key as a Decimal to match.
			Dim propOrderLineNumber As New DecimalValuePropertyInfo
			propOrderLineNumber.Name = "OrderLineNumber"
			propOrderLineNumber.ColumnName = "ORDER_LINE_NO"
			propOrderLineNumber.Type = GetType(Decimal)
			propOrderLineNumber.PropertyType = PropertyTypeEnum.Value
			propOrderLineNumber.Caption = "Line"
			propOrderLineNumber.IsValueType = True
			propOrderLineNumber.IsRequired = True
			propOrderLineNumber.KeyPosition = 2
			propOrderLineNumber.IsNumberGeneratedUpfront = False
			propOrderLineNumber.Unicode = False
			propOrderLineNumber.TypeRef = "numeric"
			propOrderLineNumber.AccessModifier = AccessModifiers.Public
			
			propOrderLineNumber.MinValue = -999
			propOrderLineNumber.MaxValue = 999
			
			objSchema.Add(propOrderLineNumber)
			
			' KeyPosition 1, at most 10 characters. OriginalOrderNumber shares the ORDER_NO
			' TypeRef and the same limit but is neither required nor keyed.
			Dim propOrderNumber As New StringValuePropertyInfo
			propOrderNumber.Name = "OrderNumber"
			propOrderNumber.ColumnName = "ORDER_NO"
			propOrderNumber.Type = GetType(String)
			propOrderNumber.PropertyType = PropertyTypeEnum.Value
			propOrderNumber.Caption = "Order Number"
			propOrderNumber.IsValueType = True
			propOrderNumber.IsRequired = True
			propOrderNumber.KeyPosition = 1
			propOrderNumber.IsNumberGeneratedUpfront = False
			propOrderNumber.Unicode = False
			propOrderNumber.TypeRef = "ORDER_NO"
			propOrderNumber.AccessModifier = AccessModifiers.Public
			
			propOrderNumber.MinLength = 0
			propOrderNumber.MaxLength = 10
			
			objSchema.Add(propOrderNumber)
			
			' Required but without a KeyPosition, so it stays out of Fill's filter; its length is
			' 0 to 8, the same as OrganizationUnitId.
			Dim propOrganizationId As New StringValuePropertyInfo
			propOrganizationId.Name = "OrganizationId"
			propOrganizationId.ColumnName = "ORG_ID"
			propOrganizationId.Type = GetType(String)
			propOrganizationId.PropertyType = PropertyTypeEnum.Value
			propOrganizationId.Caption = "Organization"
			propOrganizationId.IsValueType = True
			propOrganizationId.IsRequired = True
			propOrganizationId.IsNumberGeneratedUpfront = False
			propOrganizationId.Unicode = False
			propOrganizationId.TypeRef = "ORG"
			propOrganizationId.AccessModifier = AccessModifiers.Public
			
			propOrganizationId.MinLength = 0
			propOrganizationId.MaxLength = 8
			
			objSchema.Add(propOrganizationId)
			
			Dim propOrganizationUnitId As New StringValuePropertyInfo
			propOrganizationUnitId.Name = "OrganizationUnitId"
			propOrganizationUnitId.ColumnName = "ORG_UNIT_ID"
			propOrganizationUnitId.Type = GetType(String)
			propOrganizationUnitId.PropertyType = PropertyTypeEnum.Value
			propOrganizationUnitId.Caption = "Org Unit"
			propOrganizationUnitId.IsValueType = True
			propOrganizationUnitId.IsRequired = True
			propOrganizationUnitId.IsNumberGeneratedUpfront = False
			propOrganizationUnitId.Unicode = False
			propOrganizationUnitId.TypeRef = "ORG"
			propOrganizationUnitId.AccessModifier = AccessModifiers.Public
			
			propOrganizationUnitId.MinLength = 0
			propOrganizationUnitId.MaxLength = 8
			
			objSchema.Add(propOrganizationUnitId)
			
			Dim propOriginalOrderNumber As New StringValuePropertyInfo
			propOriginalOrderNumber.Name = "OriginalOrderNumber"
			propOriginalOrderNumber.ColumnName = "ORIGINAL_ORDER_NO"
			propOriginalOrderNumber.Type = GetType(String)
			propOriginalOrderNumber.PropertyType = PropertyTypeEnum.Value
			propOriginalOrderNumber.Caption = "Original Order Number"
			propOriginalOrderNumber.IsValueType = True
			propOriginalOrderNumber.IsNumberGeneratedUpfront = False
			propOriginalOrderNumber.Unicode = False
			propOriginalOrderNumber.TypeRef = "ORDER_NO"
			propOriginalOrderNumber.AccessModifier = AccessModifiers.Public
			
			propOriginalOrderNumber.MinLength = 0
			propOriginalOrderNumber.MaxLength = 10
			
			objSchema.Add(propOriginalOrderNumber)
			
			' Required and not keyed, with the same PRODUCT_CODE TypeRef and 24-character limit as
			' ProductCode.
			Dim propParentProduct As New StringValuePropertyInfo
			propParentProduct.Name = "ParentProduct"
			propParentProduct.ColumnName = "PARENT_PRODUCT"
			propParentProduct.Type = GetType(String)
			propParentProduct.PropertyType = PropertyTypeEnum.Value
			propParentProduct.Caption = "Parent Product"
			propParentProduct.IsValueType = True
			propParentProduct.IsRequired = True
			propParentProduct.IsNumberGeneratedUpfront = False
			propParentProduct.Unicode = False
			propParentProduct.TypeRef = "PRODUCT_CODE"
			propParentProduct.AccessModifier = AccessModifiers.Public
			
			propParentProduct.MinLength = 0
			propParentProduct.MaxLength = 24
			
			objSchema.Add(propParentProduct)
			
			Dim propPrimaryAssociationFlag As New BooleanValuePropertyInfo
			propPrimaryAssociationFlag.Name = "PrimaryAssociationFlag"
			propPrimaryAssociationFlag.ColumnName = "PrimaryAssociationFlag"
			propPrimaryAssociationFlag.Type = GetType(Boolean)
			propPrimaryAssociationFlag.PropertyType = PropertyTypeEnum.Value
			propPrimaryAssociationFlag.Caption = "Primary Association Flag"
			propPrimaryAssociationFlag.IsValueType = True
			propPrimaryAssociationFlag.IsNumberGeneratedUpfront = False
			propPrimaryAssociationFlag.Unicode = False
			propPrimaryAssociationFlag.TypeRef = "YES_NO"
			propPrimaryAssociationFlag.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propPrimaryAssociationFlag)
			
			Dim propPrimaryLevelFlag As New BooleanValuePropertyInfo
			propPrimaryLevelFlag.Name = "PrimaryLevelFlag"
			propPrimaryLevelFlag.ColumnName = "PrimaryLevelFlag"
			propPrimaryLevelFlag.Type = GetType(Boolean)
			propPrimaryLevelFlag.PropertyType = PropertyTypeEnum.Value
			propPrimaryLevelFlag.Caption = "Primary Level Flag"
			propPrimaryLevelFlag.IsValueType = True
			propPrimaryLevelFlag.IsNumberGeneratedUpfront = False
			propPrimaryLevelFlag.Unicode = False
			propPrimaryLevelFlag.TypeRef = "YES_NO"
			propPrimaryLevelFlag.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propPrimaryLevelFlag)
			
			Dim propProductCode As New StringValuePropertyInfo
			propProductCode.Name = "ProductCode"
			propProductCode.ColumnName = "PRODUCT_CODE"
			propProductCode.Type = GetType(String)
			propProductCode.PropertyType = PropertyTypeEnum.Value
			propProductCode.Caption = "Product Code"
			propProductCode.IsValueType = True
			propProductCode.IsRequired = True
			propProductCode.IsNumberGeneratedUpfront = False
			propProductCode.Unicode = False
			propProductCode.TypeRef = "PRODUCT_CODE"
			propProductCode.AccessModifier = AccessModifiers.Public
			
			propProductCode.MinLength = 0
			propProductCode.MaxLength = 24
			
			objSchema.Add(propProductCode)
			
			Dim propProductId As New LongValuePropertyInfo
			propProductId.Name = "ProductId"
			propProductId.ColumnName = "PRODUCT_ID"
			propProductId.Type = GetType(Long)
			propProductId.PropertyType = PropertyTypeEnum.Value
			propProductId.Caption = "Product ID"
			propProductId.IsValueType = True
			propProductId.IsRequired = True
			propProductId.IsNumberGeneratedUpfront = False
			propProductId.Unicode = False
			propProductId.TypeRef = "NUMERIC_ID"
			propProductId.AccessModifier = AccessModifiers.Public
			
			' The range is twelve nines each way. These literals exceed the Integer range, so
			' Visual Basic types them as Long, and they fit this Long property without overflow.
			propProductId.MinValue = -999999999999
			propProductId.MaxValue = 999999999999
			
			objSchema.Add(propProductId)
			
			Dim propProductRenewableFlag As New BooleanValuePropertyInfo
			propProductRenewableFlag.Name = "ProductRenewableFlag"
			propProductRenewableFlag.ColumnName = "RENEWABLE_FLAG"
			propProductRenewableFlag.Type = GetType(Boolean)
			propProductRenewableFlag.PropertyType = PropertyTypeEnum.Value
			propProductRenewableFlag.Caption = "Product Renewable Flag"
			propProductRenewableFlag.IsValueType = True
			propProductRenewableFlag.IsNumberGeneratedUpfront = False
			propProductRenewableFlag.Unicode = False
			propProductRenewableFlag.TypeRef = "YES_NO"
			propProductRenewableFlag.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propProductRenewableFlag)
			
			' This is the only property in the schema with no Caption assigned; its TypeRef is
			' URL.
			Dim propProductUrl As New StringValuePropertyInfo
			propProductUrl.Name = "ProductUrl"
			propProductUrl.ColumnName = "PRODUCT_URL"
			propProductUrl.Type = GetType(String)
			propProductUrl.PropertyType = PropertyTypeEnum.Value
			propProductUrl.IsValueType = True
			propProductUrl.IsNumberGeneratedUpfront = False
			propProductUrl.Unicode = False
			propProductUrl.TypeRef = "URL"
			propProductUrl.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propProductUrl)
			
			Dim propRecordTypeCode As New StringValuePropertyInfo
			propRecordTypeCode.Name = "RecordTypeCode"
			propRecordTypeCode.ColumnName = "RECORD_TYPE_CODE"
			propRecordTypeCode.Type = GetType(String)
			propRecordTypeCode.PropertyType = PropertyTypeEnum.Value
			propRecordTypeCode.Caption = "Record Type Code"
			propRecordTypeCode.IsValueType = True
			propRecordTypeCode.IsNumberGeneratedUpfront = False
			propRecordTypeCode.Unicode = False
			propRecordTypeCode.TypeRef = "varchar"
			propRecordTypeCode.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propRecordTypeCode)
			
			Dim propRecordTypeDescr As New StringValuePropertyInfo
			propRecordTypeDescr.Name = "RecordTypeDescr"
			propRecordTypeDescr.ColumnName = "RECORD_TYPE_DESCR"
			propRecordTypeDescr.Type = GetType(String)
			propRecordTypeDescr.PropertyType = PropertyTypeEnum.Value
			propRecordTypeDescr.Caption = "Record Type Descr"
			propRecordTypeDescr.IsValueType = True
			propRecordTypeDescr.IsNumberGeneratedUpfront = False
			propRecordTypeDescr.Unicode = False
			propRecordTypeDescr.TypeRef = "varchar"
			propRecordTypeDescr.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propRecordTypeDescr)
			
			Dim propRelatedLineNumber As New DecimalValuePropertyInfo
			propRelatedLineNumber.Name = "RelatedLineNumber"
			propRelatedLineNumber.ColumnName = "RELATED_LINE_NO"
			propRelatedLineNumber.Type = GetType(Decimal)
			propRelatedLineNumber.PropertyType = PropertyTypeEnum.Value
			propRelatedLineNumber.Caption = "Related Line Number"
			propRelatedLineNumber.IsValueType = True
			' The only property in this schema flagged for advanced search, and the only one given
			' a DefaultValue, which is 0.
			propRelatedLineNumber.IsAvailableforAdvancedSearch = True
			propRelatedLineNumber.IsNumberGeneratedUpfront = False
			propRelatedLineNumber.Unicode = False
			propRelatedLineNumber.TypeRef = "numeric"
			propRelatedLineNumber.AccessModifier = AccessModifiers.Public
			
			propRelatedLineNumber.DefaultValue = 0
			
			propRelatedLineNumber.MinValue = -999
			propRelatedLineNumber.MaxValue = 999
			
			objSchema.Add(propRelatedLineNumber)
			
			Dim propRenewalDateNextOrder As New DateValuePropertyInfo
			propRenewalDateNextOrder.Name = "RenewalDateNextOrder"
			propRenewalDateNextOrder.ColumnName = "RENEWAL_DATE_NEXT_ORDER"
			propRenewalDateNextOrder.Type = GetType(DateTime)
			propRenewalDateNextOrder.PropertyType = PropertyTypeEnum.Value
			propRenewalDateNextOrder.Caption = "Renewal Date Next Order"
			propRenewalDateNextOrder.IsValueType = True
			propRenewalDateNextOrder.IsNumberGeneratedUpfront = False
			propRenewalDateNextOrder.Unicode = False
			propRenewalDateNextOrder.TypeRef = "datetime"
			propRenewalDateNextOrder.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propRenewalDateNextOrder)
			
			Dim propRenewToCC As New BooleanValuePropertyInfo
			propRenewToCC.Name = "RenewToCC"
			propRenewToCC.ColumnName = "RENEW_TO_CC_FLAG"
			propRenewToCC.Type = GetType(Boolean)
			propRenewToCC.PropertyType = PropertyTypeEnum.Value
			propRenewToCC.Caption = "Renew To Credit Card"
			propRenewToCC.IsValueType = True
			propRenewToCC.IsNumberGeneratedUpfront = False
			propRenewToCC.Unicode = False
			propRenewToCC.TypeRef = "YES_NO"
			propRenewToCC.AccessModifier = AccessModifiers.Public
			
			objSchema.Add(propRenewToCC)
			
			' KeyPosition 3. Its MaxLength repeats the CUSTOMER_ID_LENGTH lookup used by
			' CorporateMasterCustomerID, so both customer ID columns share one configured limit,
			' which is read twice.
			Dim propShipMasterCustomerId As New StringValuePropertyInfo
			propShipMasterCustomerId.Name = "ShipMasterCustomerId"
			propShipMasterCustomerId.ColumnName = "SHIP_MASTER_CUSTOMER_ID"
			propShipMasterCustomerId.Type = GetType(String)
			propShipMasterCustomerId.PropertyType = PropertyTypeEnum.Value
			propShipMasterCustomerId.Caption = "Ship-To ID"
			propShipMasterCustomerId.IsValueType = True
			propShipMasterCustomerId.IsRequired = True
			propShipMasterCustomerId.KeyPosition = 3
			propShipMasterCustomerId.IsNumberGeneratedUpfront = False
			propShipMasterCustomerId.Unicode = False
			propShipMasterCustomerId.TypeRef = "CUSTOMER_ID"
			propShipMasterCustomerId.AccessModifier = AccessModifiers.Public
			
			propShipMasterCustomerId.MinLength = 0
			propShipMasterCustomerId.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS","CUSTOMER_ID_LENGTH").ParameterValue)
			
			objSchema.Add(propShipMasterCustomerId)
			
			' KeyPosition 4, the last part of the key; an Integer from -999 to 999, matching the
			' Integer that Fill takes.
			Dim propShipSubCustomerId As New IntegerValuePropertyInfo
			propShipSubCustomerId.Name = "ShipSubCustomerId"
			propShipSubCustomerId.ColumnName = "SHIP_SUB_CUSTOMER_ID"
			propShipSubCustomerId.Type = GetType(Integer)
			propShipSubCustomerId.PropertyType = PropertyTypeEnum.Value
			propShipSubCustomerId.Caption = "Sub ID"
			propShipSubCustomerId.IsValueType = True
			propShipSubCustomerId.IsRequired = True
			propShipSubCustomerId.KeyPosition = 4
			propShipSubCustomerId.IsNumberGeneratedUpfront = False
			propShipSubCustomerId.Unicode = False
			propShipSubCustomerId.TypeRef = "SUB_SEQUENCE"
			propShipSubCustomerId.AccessModifier = AccessModifiers.Public
			
			propShipSubCustomerId.MinValue = -999
			propShipSubCustomerId.MaxValue = 999
			
			objSchema.Add(propShipSubCustomerId)
			
			' The schema joins Schemas only after every property has been added to it.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		#End Region
		
		''' <summary>
		''' Shared, so it reads no instance fields. It resolves the mapped item type itself instead
		''' of using _ItemType, and it returns descriptors for the item, not for this list.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' get property descriptors for the mapped type
			Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(OrderInfo.OrderMembershipInfoView))
			' FlattenHierarchy with Static and Public also finds a public static
			' PropertyDescriptors inherited from a base of t. If t has more than one such
			' overload, GetMethod throws AmbiguousMatchException.
			Dim m As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
			' With no such method, TypeDescriptor.GetProperties supplies t's descriptors from its
			' properties and attributes.
			If m Is Nothing Then
				' return property descriptors for non-presentable type
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			Else
				' Invoked as a static method with no arguments. The returned Object is converted
				' to PropertyDescriptorCollection, so a method that needs parameters or returns
				' another type fails here.
				Return m.Invoke(Nothing, Nothing)
			End If
		End Function
		
	End Class
	
End Namespace
