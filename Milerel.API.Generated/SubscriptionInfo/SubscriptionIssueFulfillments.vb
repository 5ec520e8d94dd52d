' Defines the typed collection of subscription issue fulfillment items that maps onto the
' SUB_ISSUE_FULFILLMENT table and leaves storage and loading to BusinessObjectCollection.
' InitializeClass records the list and item interface types and resolves their concrete API types.
' InitializeSchema then builds one Schema describing each column's type, limits and code lookups,
' and takes its default schema name from _List. Fill(Long) narrows the shared Filter to the
' SubIssueFulfillmentId key before loading. Find and FindAll search the collection returned by
' Expand. Add, Remove and the Expand overloads shadow the base members to log and to return
' strongly typed results.
Imports System.ComponentModel
Imports System.Reflection 
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace SubscriptionInfo
	''' <summary>
	''' The binding attributes mark the collection as bindable and as a list source for data
	''' binding. Serializable works together with the info/context constructor below so the
	''' collection can go through runtime serialization.
	''' </summary>
	<Serializable> _
	<Description("SubscriptionIssueFulfillments")> _
	<Bindable(true)> _
	<ListBindable(true)> _
	Public Class SubscriptionIssueFulfillments
		Inherits BusinessObjectCollection
		''' <summary>
		''' One logger is shared by all instances. The members below write Debug entries through it,
		''' and most of them pass BusinessContext along with the message.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		'Constructors

		''' <summary>
		''' Creates a new instance of the collection.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub 

		''' <summary>
		''' Creates a new instance of the collection based on the user.
		''' </summary>
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String )
			' Passes the user, organization and organization unit identifiers to the base
			' constructor unchanged and in the same order.
			MyBase.New(UserId,OrgId, OrgUnitId)
		End Sub 

		''' <summary>
		''' Creates a new instance of the object.  
		''' </summary>
		''' <param name="Name"></param>
		''' <param name="ParentObject"></param>
	Public Sub New (Name as String, ParentObject as BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Creates a new instance of the object.  (Note: This ctor is necessary for serialization.)
	''' </summary>
	''' <param name="info"></param>
	''' <param name="context"></param>
	Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)

	End Sub


		''' <summary>
		''' Initializes the Class
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Only an empty Name is replaced with the class name, so any non-empty name already
			' set is kept.
			If Name.Length = 0 Then
				Name = "SubscriptionIssueFulfillments"
			End If

			' Milerel Specific Properties  
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo

			' _List and _Item hold the declared list and item types, while _ListType and _ItemType
			' hold the concrete API types that [Global].App maps them to. InitializeSchema reads
			' _List.FullName when no name is supplied, so it relies on _List being set here.
			_List = GetType(SubscriptionIssueFulfillments)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(SubscriptionIssueFulfillment)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		'Properties

		''' <summary>
		''' Indexer
		''' </summary>
		Default Public ReadOnly Property Item(nIndex as Integer) As SubscriptionIssueFulfillment
			Get
				' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
				' 0 to 2 are cast to SubscriptionIssueFulfillment, while 3 or -1 give Nothing. And
				' evaluates both comparisons, which makes no difference here because neither has
				' side effects.
				If nIndex >= 0 And nIndex < Count Then
					Return CType(MyBase.Item(nIndex), SubscriptionIssueFulfillment)
				Else
					Return Nothing
				End If
			End Get
		End Property


		'Methods

		''' <summary>
		''' Finds a particular object based on the passed in predicate 
		''' </summary>
		Public Function Find(Match As Predicate(Of SubscriptionIssueFulfillment)) As SubscriptionIssueFulfillment
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionIssueFulfillment))")
			' A missing predicate fails at once with ArgumentNullException, before Expand is
			' called.
			If (Match Is Nothing) Then
				Throw new ArgumentNullException("Match") 
			End If

		' The search runs over the collection Expand returns, and Expand writes its own Debug
		' entry. Each element is cast to SubscriptionIssueFulfillment before Match sees it.
		Dim objs As SubscriptionIssueFulfillments = Expand()

		' LINQ evaluates lazily, so Match runs only until an element returns True. With items A, B
		' and C where B and C match, the result is B and C is never tested. When nothing matches,
		' FirstOrDefault yields Nothing.
		Return objs.Select(Function(obj) CType(obj, SubscriptionIssueFulfillment)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

	 
		''' <summary>
		''' Retrieves all objects based on the passed in predicate
		''' </summary>
		Public Function FindAll(Match As Predicate(Of SubscriptionIssueFulfillment)) As List(Of SubscriptionIssueFulfillment)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionIssueFulfillment))")
			If (Match Is Nothing) Then
				Throw new ArgumentNullException("Match") 
			End If

		Dim objs As SubscriptionIssueFulfillments = Expand()

		' ToList copies every match into a new List. When nothing matches, the result is an empty
		' list rather than Nothing. Adding to or removing from that list does not change this
		' collection.
		Return objs.Select(Function(obj) CType(obj, SubscriptionIssueFulfillment)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Determines what collections/items need to be filled. 
		''' </summary>
  Public Shadows Function Expand() As SubscriptionIssueFulfillments
			' Shadows hides the base Expand so callers get a SubscriptionIssueFulfillments. The
			' base result is converted to that type on return, which throws InvalidCastException
			' if the base hands back some other collection type.
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Determines what collections/items need to be filled based on the newFilter 
		''' </summary>
		''' <param name="newFilter"></param>
  Public Shadows Function Expand(newFilter As Filter) As SubscriptionIssueFulfillments
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			' The filter is forwarded untouched, and the base class decides how it applies.
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' Determines what collections/items need to be filled based on the criteria 
		''' </summary>
		''' <param name="newFilter"></param>
		''' <param name="append"></param>
  Public Shadows Function Expand(newFilter As Filter, append As Boolean) As SubscriptionIssueFulfillments
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is forwarded unchanged alongside the filter.
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Retreives the collection based on the current filters. 
		''' </summary>
	Public Overridable Overloads Sub Fill(ByVal SubIssueFulfillmentId As Long)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal SubIssueFulfillmentId As Long)")
		' The Filter is shared state of the collection. It is reset before the key criterion is
		' added, and afterwards it still holds only that criterion. The Long is sent as text, so
		' 1234 becomes "1234", for the SubIssueFulfillmentId property that the schema marks as
		' KeyPosition 1.
		Filter.Reset()
		Filter.Add("SubIssueFulfillmentId", CStr(SubIssueFulfillmentId))
		' The parameterless Fill runs with the Filter just prepared. Calling it before the Add
		' above would run without the key criterion.
		Fill()
	End Sub

	''' <summary>
	''' Adds an item to the collection.
	''' </summary>
	''' <param name="Item"></param>
	Public Overridable Shadows Function Add(Item As SubscriptionIssueFulfillment) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionIssueFulfillment)")
		MyBase.Add(Item)

		' The returned index is computed as Count - 1 after the base Add, which is the last
		' position. For example, adding to a collection of 4 items returns 4.
		Return Count - 1
	End Function

	''' <summary>
	''' Adds an item to the collection.  
	''' </summary>
	Public Overridable Shadows Function Add() As SubscriptionIssueFulfillment
		_logger.Debug(BusinessContext, "Executing Add()")
		' Takes no item from the caller and returns the base result typed as
		' SubscriptionIssueFulfillment.
		Return MyBase.Add()
	End Function

    ''' <summary>
    ''' Removes an item from the collection. 
    ''' </summary>
    ''' <param name="Item"></param>
    Public Overridable Shadows Sub Remove(Item As SubscriptionIssueFulfillment)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionIssueFulfillment)")
        ' The typed parameter keeps other item types out at compile time; removal itself is left
        ' to the base.
        MyBase.Remove(Item) 
    End Sub


 
		''' <summary>
		''' Builds a fresh Schema on each call and adds it to Schemas only after every property is
		''' in place. Empty or missing arguments fall back to _List.FullName and the fixed caption,
		''' each one on its own. For example, passing only a caption still uses the type's full
		''' name.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim s As Schema = New Schema()
			If Not string.IsNullOrEmpty(strFullName) Then
				s.Name = strFullName
			Else 
				s.Name = _List.FullName
			End If
			If Not string.IsNullOrEmpty(strItemCaption) Then
				s.ItemCaption = strItemCaption
			Else 
				s.ItemCaption = "Subscription Issue Fulfillment"
			End If
			' Declares the source as a database table; every ColumnName below names a column of
			' SUB_ISSUE_FULFILLMENT.
			s.TableName = "SUB_ISSUE_FULFILLMENT"
			s.UsePrimarySearchGroup = true
			s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Each block below follows one pattern. Name is the API property, ColumnName the
			' database column, TypeRef a type reference name and Caption the display label.
			' IsRequired, MaxLength, MinValue and MaxValue are the limits declared for that
			' property, and every property here is given Private access.
			Dim  AddedBy As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  AddedBy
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
        .AccessModifier = AccessModifiers.Private
        .MaxLength = 20

    End With
    s.Add(AddedBy)
    ' Unlike AddedBy, AddedOn is not marked required and has no range limits.
    Dim  AddedOn As  DateValuePropertyInfo = New DateValuePropertyInfo()
    With  AddedOn
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(DateTime)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Added on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Private

    End With
    s.Add(AddedOn)
    ' Address ID accepts 0 to 999999999999 (twelve digits) and no negatives. Several other
    ' NUMERIC_ID columns below allow the matching negative range as well.
    Dim  CustomerAddressId As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  CustomerAddressId
        .Name = "CustomerAddressId"
        .ColumnName = "CUS_ADDRESS_ID"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Address ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = 0
        .MaxValue = 999999999999L
    End With
    s.Add(CustomerAddressId)
    ' The digital and print edition flags are both Booleans with TypeRef YES_NO, and neither is
    ' marked required.
    Dim  DigitalEditionFlag As  BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
    With  DigitalEditionFlag
        .Name = "DigitalEditionFlag"
        .ColumnName = "DIGITAL_EDITION_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Digital Edition"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Private

    End With
    s.Add(DigitalEditionFlag)
    ' The email address uses the COMMENTS_SHORT type reference and sets no MaxLength here.
    Dim  DigitalSubscriberEmailAddress As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  DigitalSubscriberEmailAddress
        .Name = "DigitalSubscriberEmailAddress"
        .ColumnName = "DIGITAL_SUBSCRIBER_EMAIL_ADDRESS"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Digital Subscriber Email Address"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_SHORT"
        .AccessModifier = AccessModifiers.Private

    End With
    s.Add(DigitalSubscriberEmailAddress)
    Dim  FulfillDate As  DateValuePropertyInfo = New DateValuePropertyInfo()
    With  FulfillDate
        .Name = "FulfillDate"
        .ColumnName = "FULFILL_DATE"
        .Type = GetType(DateTime)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fulfill Date"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Private

    End With
    s.Add(FulfillDate)
    ' Fulfilled quantity may be negative, ranging from -9999999999 to 9999999999, ten digits
    ' either way.
    Dim  FulfilledQuantity As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  FulfilledQuantity
        .Name = "FulfilledQuantity"
        .ColumnName = "FULFILLED_QTY"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fulfilled Quantity"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "QUANTITY"
        .AccessModifier = AccessModifiers.Private
        .MinValue = -9999999999
        .MaxValue = 9999999999
    End With
    s.Add(FulfilledQuantity)
    Dim  IssueDate As  DateValuePropertyInfo = New DateValuePropertyInfo()
    With  IssueDate
        .Name = "IssueDate"
        .ColumnName = "ISSUE_DATE"
        .Type = GetType(DateTime)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Issue Date"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Private

    End With
    s.Add(IssueDate)
    ' IssueSeq shares NUMERIC_ID with the ID columns but allows -999999999999 through
    ' 999999999999.
    Dim  IssueSeq As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  IssueSeq
        .Name = "IssueSeq"
        .ColumnName = "ISSUE_SEQ"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Issue Sequence"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = -999999999999L
        .MaxValue = 999999999999L
    End With
    s.Add(IssueSeq)
    Dim  MasterCustomerId As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  MasterCustomerId
        .Name = "MasterCustomerId"
        .ColumnName = "MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Customer ID"
        .IsValueType = True
        .IsRequired = True
        ' Customer ID is one of the properties flagged for advanced search. The others flagged are
        ' order number, parent product, product code and Sub ID.
        .IsAvailableforAdvancedSearch = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = AccessModifiers.Private
        ' MaxLength is not fixed. It is read from the cached application parameter
        ' CUSTOMER_ID_LENGTH under CUS, with a new BusinessContext, each time the schema is built.
        ' CInt throws InvalidCastException if the stored text is not numeric.
        .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
    End With
    s.Add(MasterCustomerId)
    Dim  OrderAddressHistoryId As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  OrderAddressHistoryId
        .Name = "OrderAddressHistoryId"
        .ColumnName = "ORDER_ADDRESS_HISTORY_ID"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Address History ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = -999999999999L
        .MaxValue = 999999999999L
    End With
    s.Add(OrderAddressHistoryId)
    ' Line number is an Integer limited to -999 through 999.
    Dim  OrderLineNumber As  IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
    With  OrderLineNumber
        .Name = "OrderLineNumber"
        .ColumnName = "ORDER_LINE_NO"
        .Type = GetType(integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Line"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = AccessModifiers.Private
        .MinValue = -999
        .MaxValue = 999
    End With
    s.Add(OrderLineNumber)
    Dim  OrderNumber As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  OrderNumber
        .Name = "OrderNumber"
        .ColumnName = "ORDER_NO"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Number"
        .IsValueType = True
        .IsAvailableforAdvancedSearch = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORDER_NO"
        .AccessModifier = AccessModifiers.Private
        ' Order number is capped at 10 characters and is not marked required.
        .MaxLength = 10
    End With
    s.Add(OrderNumber)
    Dim  OrganizationId As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  OrganizationId
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Organization"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Private
        ' Organization and org unit share the ORG type reference and an 8-character limit, and
        ' both are required.
        .MaxLength = 8
    End With
    s.Add(OrganizationId)
    Dim  OrganizationUnitId As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  OrganizationUnitId
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Org Unit"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Private
        .MaxLength = 8
    End With
    s.Add(OrganizationUnitId)
    Dim  ParentProduct As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  ParentProduct
        .Name = "ParentProduct"
        .ColumnName = "PARENT_PRODUCT"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Parent Product"
        .IsValueType = True
        .IsRequired = True
        .IsAvailableforAdvancedSearch = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "PRODUCT_CODE"
        .AccessModifier = AccessModifiers.Private
        ' Parent product and product code share the PRODUCT_CODE type reference and a 24-character
        ' limit.
        .MaxLength = 24
    End With
    s.Add(ParentProduct)
    Dim  PrintEditionFlag As  BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
    With  PrintEditionFlag
        .Name = "PrintEditionFlag"
        .ColumnName = "PRINT_EDITION_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Print Edition"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Private

    End With
    s.Add(PrintEditionFlag)
    Dim  ProductCode As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  ProductCode
        .Name = "ProductCode"
        .ColumnName = "PRODUCT_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Product Code"
        .IsValueType = True
        .IsRequired = True
        .IsAvailableforAdvancedSearch = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "PRODUCT_CODE"
        .AccessModifier = AccessModifiers.Private
        .MaxLength = 24
    End With
    s.Add(ProductCode)
    Dim  ProductId As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  ProductId
        .Name = "ProductId"
        .ColumnName = "PRODUCT_ID"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Product ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = 0
        .MaxValue = 999999999999L
    End With
    s.Add(ProductId)
    Dim  ReportingJobId As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  ReportingJobId
        .Name = "ReportingJobId"
        .ColumnName = "TRS_JOB_ID"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Job"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = 0
        .MaxValue = 999999999999L
    End With
    s.Add(ReportingJobId)
    Dim  RevenueAmount As  DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
    With  RevenueAmount
        .Name = "RevenueAmount"
        .ColumnName = "REVENUE_AMOUNT"
        .Type = GetType(decimal)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Revenue Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = AccessModifiers.Private
        ' The D suffix keeps these bounds as Decimal literals instead of Double, so they hold
        ' exactly. They allow thirteen whole digits and two fractional digits in either direction.
        .MinValue = -9999999999999.99D
        .MaxValue = 9999999999999.99D
    End With
    s.Add(RevenueAmount)
    Dim  RevenueRecogTransaction As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  RevenueRecogTransaction
        .Name = "RevenueRecogTransaction"
        .ColumnName = "REVENUE_RECOG_TXN"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Revenue Recog Txn"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = -999999999999L
        .MaxValue = 999999999999L
    End With
    s.Add(RevenueRecogTransaction)
    ' Sub ID is an Integer from 0 to 999 and is required.
    Dim  SubCustomerId As  IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
    With  SubCustomerId
        .Name = "SubCustomerId"
        .ColumnName = "SUB_CUSTOMER_ID"
        .Type = GetType(integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Sub ID"
        .IsValueType = True
        .IsRequired = True
        .IsAvailableforAdvancedSearch = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = AccessModifiers.Private
        .MinValue = 0
        .MaxValue = 999
    End With
    s.Add(SubCustomerId)
    Dim  SubIssueFulfillmentId As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  SubIssueFulfillmentId
        .Name = "SubIssueFulfillmentId"
        .ColumnName = "SUB_ISSUE_FULFILLMENT_ID"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Issue Fulfillment ID"
        .IsValueType = True
        .IsRequired = True
        ' KeyPosition 1 marks the first key column, the same property Fill(Long) filters on. It is
        ' required and ranges from 0 to 999999999999.
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = 0
        .MaxValue = 999999999999L
    End With
    s.Add(SubIssueFulfillmentId)
    Dim  Subsystem As  StringValuePropertyInfo = New StringValuePropertyInfo()
    With  Subsystem
        .Name = "Subsystem"
        .ColumnName = "SUBSYSTEM"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Subsystem"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUBSYSTEM_CODE"
        .AccessModifier = AccessModifiers.Private
        ' Subsystem values are limited to 4 characters.
        .MaxLength = 4
    End With
    s.Add(Subsystem)
    Dim  SupplementSeq As  LongValuePropertyInfo = New LongValuePropertyInfo()
    With  SupplementSeq
        .Name = "SupplementSeq"
        .ColumnName = "SUPPLEMENT_SEQ"
        .Type = GetType(long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Supp Sequence"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Private
        .MinValue = -999999999999L
        .MaxValue = 999999999999L
    End With
    s.Add(SupplementSeq)
    ' Code properties set PropertyType Code instead of Value and resolve through the DataCache
    ' lookup named AppCodeLookup. Each lookup is narrowed by a Subsystem parameter and a Type
    ' parameter; this one uses CUS and ADDRESS_TYPE.
    Dim  AddressTypeCode As  CodePropertyInfo = New CodePropertyInfo()
    With  AddressTypeCode
        .LookupType = LookupEnums.LookupConfigType.DataCache
        .LookupName = "AppCodeLookup" 

        .Name = "AddressTypeCode"
        .ColumnName = "ADDRESS_TYPE_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Address Type"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Private
        .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))

    End With
    s.Add(AddressTypeCode)
    Dim  IssueFulfillTypeCode As  CodePropertyInfo = New CodePropertyInfo()
    With  IssueFulfillTypeCode
        .LookupType = LookupEnums.LookupConfigType.DataCache
        .LookupName = "AppCodeLookup" 

        .Name = "IssueFulfillTypeCode"
        .ColumnName = "ISSUE_FULFILL_TYPE_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Issue Fulfill Type"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Private
        .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
        .Parameters.Add(New CodeParameter("Type", "ISSUE_FULFILL_TYPE", False))

    End With
    s.Add(IssueFulfillTypeCode)
    ' Rate code and rate structure both look up under subsystem SUB, each with its own Type, and
    ' both are required.
    Dim  SubRateCode As  CodePropertyInfo = New CodePropertyInfo()
    With  SubRateCode
        .LookupType = LookupEnums.LookupConfigType.DataCache
        .LookupName = "AppCodeLookup" 

        .Name = "SubRateCode"
        .ColumnName = "SUB_RATE_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Rate Code"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Private
        .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
        .Parameters.Add(New CodeParameter("Type", "SUB_RATE", False))

    End With
    s.Add(SubRateCode)
    Dim  SubRateStructure As  CodePropertyInfo = New CodePropertyInfo()
    With  SubRateStructure
        .LookupType = LookupEnums.LookupConfigType.DataCache
        .LookupName = "AppCodeLookup" 

        .Name = "SubRateStructure"
        .ColumnName = "SUB_RATE_STRUCTURE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Rate Structure"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Private
        .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
        .Parameters.Add(New CodeParameter("Type", "SUB_RATE_STRUCTURE", False))

    End With
    s.Add(SubRateStructure)
    ' This is the only code property not marked required, and the only property in the schema
    ' given a DefaultValue, "N".
    Dim  TransferPrintDigitalCode As  CodePropertyInfo = New CodePropertyInfo()
    With  TransferPrintDigitalCode
        .LookupType = LookupEnums.LookupConfigType.DataCache
        .LookupName = "AppCodeLookup" 

        .Name = "TransferPrintDigitalCode"
        .ColumnName = "TRANSFER_PRINT_DIGITAL_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Transfer Print Digital Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Private
        .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
        .Parameters.Add(New CodeParameter("Type", "TRANSFER_PRINT_DIGITAL", False))
        .DefaultValue = "N"
    End With
    s.Add(TransferPrintDigitalCode)

		Me.Schemas.Add(s)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

        ''' <summary>
        ''' Shared, so it needs no instance. It resolves the concrete item type through
        ''' [Global].App. If that type exposes a public static PropertyDescriptors, counting
        ''' inherited ones through FlattenHierarchy, it invokes that method with no target and no
        ''' arguments. Otherwise it falls back to TypeDescriptor.GetProperties on the type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionIssueFulfillment))
            ' GetMethod throws AmbiguousMatchException if more than one matching public static
            ' overload with this name exists.
            Dim mi As MethodInfo = itemType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                Return TypeDescriptor.GetProperties(itemType)
            End If
            ' DirectCast requires the invoked method to return a PropertyDescriptorCollection or
            ' Nothing; any other result throws InvalidCastException.
            Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function


	End Class
End Namespace
