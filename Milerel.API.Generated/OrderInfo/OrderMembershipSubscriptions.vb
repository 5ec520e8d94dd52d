' Holds a typed list of order membership subscription records and maps each item to the
' ORDER_MBR_SUBSCRIPTION table through the base business-object collection. InitializeClass
' records the collection and item interface types and resolves their concrete API types.
' InitializeSchema then uses the list type's full name to build the column schema, the five-part
' key and the links to customer, associate, order detail and product lists. Fill loads rows by
' replacing the filter with the five key values. Find and FindAll call Expand first and then test
' each item against a predicate in memory. The other members wrap base calls with logging and
' casts to this type.
Imports Milerel.API.Core
Imports Milerel.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel

Namespace OrderInfo
	''' <summary>
	''' Serializable is paired with the SerializationInfo constructor below, and the binding
	''' attributes let list-aware controls treat the collection as a bindable list.
	''' </summary>
	<Serializable(), Description("OrderMembershipSubscriptions"), Bindable(True), ListBindable(True)>
	Public Class OrderMembershipSubscriptions
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' Shared by every instance of this class, so all instances log under one logger.
		''' </summary>
		Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

#Region "OrderMembershipSubscriptions Constructors"

		''' <summary>
		''' Leaves Name empty, so InitializeClass falls back to the class name.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user and organization identifiers straight to the base collection.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		''' <summary>
		''' A Name given here is kept by InitializeClass, because that method only fills Name when
		''' it is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

#If Not Silverlight Then
		''' <summary>
		''' Deserialization constructor. It is compiled out for Silverlight, where SerializationInfo
		''' and StreamingContext are not available.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
#End If

#End Region

#Region "OrderMembershipSubscriptions Initialization"

		''' <summary>
		''' Sets the collection's name, namespace and type pair. InitializeSchema reads _List, so
		''' _List must be set here before the schema is built.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Only an empty Name is replaced, so a name passed to the constructor survives
			' initialization.
			If (Me.Name.Length = 0) Then
				Me.Name = "OrderMembershipSubscriptions" '<- must match class name
			End If

			Me.MilerelNamespace = NamespaceEnum.OrderInfo

			' _List and _Item hold the interface types; _ListType and _ItemType hold the concrete
			' types that Global.App resolves for them.
			_List = GetType(OrderMembershipSubscriptions)
			_ListType = [Global].App.GetAPITypeForInterface(_List)

			_Item = GetType(OrderMembershipSubscription)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

#End Region

#Region "Collection methods"

		''' <summary>
		''' An index outside the list returns Nothing instead of throwing. With Count = 3, indexes 0
		''' to 2 return items, while -1 and 3 return Nothing.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderMembershipSubscription
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return MyBase.Item(nIndex)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Find
		''' </summary>
		''' <returns>OrderMembershipSubscription</returns>
		Public Function Find(ByVal Match As Predicate(Of OrderMembershipSubscription)) As OrderMembershipSubscription
			' Searches the list after Expand runs, not the items held before the call, and returns
			' the first item the predicate accepts.
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderMembershipSubscription))")
			' A null predicate is rejected before any expansion happens.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' Each call goes through Expand, so the search sees the list as Expand returns it with
			' the current filter.
			Dim objectList As OrderMembershipSubscriptions = Me.Expand()
			' Casts each element to the item interface, then stops at the first match; when
			' nothing matches, FirstOrDefault gives Nothing.
			Return objectList.Select(Of OrderMembershipSubscription)(Function(obj) CType(obj, OrderMembershipSubscription)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function
		''' <summary>
		''' FindAll
		''' </summary>
		''' <returns>List(Of OrderMembershipSubscription)</returns>
		Public Function FindAll(ByVal Match As Predicate(Of OrderMembershipSubscription)) As List(Of OrderMembershipSubscription)
			' Same path as Find, but it collects every match into a new List; when nothing
			' matches, the list is empty rather than Nothing.
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMembershipSubscription))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim objectList As OrderMembershipSubscriptions = Me.Expand()
			' ToList copies the matches, so later changes to this collection do not change the
			' returned list's membership.
			Return objectList.Select(Of OrderMembershipSubscription)(Function(obj) CType(obj, OrderMembershipSubscription)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Refreshes the List without changing the filter
		''' </summary>
		Public Shadows Function Expand() As OrderMembershipSubscriptions
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' Shadows the base method only to cast its result to this collection type, so callers
			' get typed access without casting.
			Return CType(MyBase.Expand(), OrderMembershipSubscriptions)
		End Function

		''' <summary>
		''' Refreshes the List with the new filter
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As OrderMembershipSubscriptions
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' The new filter goes to the base unchanged; this overload only adds logging and the
			' typed result.
			Return CType(MyBase.Expand(newFilter), OrderMembershipSubscriptions)
		End Function

		''' <summary>
		''' Refreshes the list with a new filter, and the append flag is handed to the base as is,
		''' so how existing items are treated is decided there.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As OrderMembershipSubscriptions
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), OrderMembershipSubscriptions)
		End Function

		''' <summary>
		''' Fill
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal SubProductId As Long)
			' Loads the rows that match one full key: order number, line number, master customer,
			' sub customer and subscription product.
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal SubProductId As Long)")
			' Reset comes first so that criteria from an earlier Fill or Expand are not combined
			' with the new key.
			Me.Filter.Reset()
			Me.Filter.Add("OrderNumber", OrderNumber)
			' Numeric key parts become strings with CStr, because Filter.Add takes string values;
			' for example, line number 2 becomes "2" and product id 1500 becomes "1500".
			Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
			Me.Filter.Add("SubProductId", CStr(SubProductId))
			' The parameterless Fill loads using the filter that was just built.
			Me.Fill()
		End Sub
		''' <summary>
		''' Add
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As OrderMembershipSubscription) As Integer
			' Returns the index of the added item, computed as the last index after the base add.
			' For example, adding to a list of 4 returns 4.
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMembershipSubscription)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function
		Public Overridable Shadows Function Add() As OrderMembershipSubscription
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base creates and adds a new item, and it is cast to the item interface for the
			' caller.
			Return CType(MyBase.Add(), OrderMembershipSubscription)
		End Function
		''' <summary>
		''' Remove
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As OrderMembershipSubscription)
			' Logs, then delegates removal of the given item to the base collection.
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMembershipSubscription)")
			MyBase.Remove(Item)
		End Sub

#End Region

		''' <summary>
		''' Builds the item schema. A non-empty strFullName or strItemCaption overrides the default
		''' name and caption; null and empty both fall back.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim itemSchema As Schema = New Schema()
			' The fallback uses _List.FullName, so InitializeClass must have set _List before this
			' runs or this line fails.
			If Not String.IsNullOrEmpty(strFullName) Then
				itemSchema.Name = strFullName
			Else
				itemSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				itemSchema.ItemCaption = strItemCaption
			Else
				itemSchema.ItemCaption = "Order Membership Subscription"
			End If

			' Every property below with a ColumnName is bound to a column of this table.
			itemSchema.TableName = "ORDER_MBR_SUBSCRIPTION"
			itemSchema.UsePrimarySearchGroup = True
			itemSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Each block follows one pattern: Name is the API property, ColumnName the database
			' column, Caption the display label, TypeRef the data type reference, and MaxLength or
			' Min/MaxValue the allowed range.
			Dim addedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With addedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				' Marked required, unlike AddedOn, which has no IsRequired setting.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			itemSchema.Add(addedBy)
			Dim addedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With addedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(addedOn)
			Dim addressTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With addressTypeCode
				.Name = "AddressTypeCode"
				.ColumnName = "ADDRESS_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address Type"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 24
			End With
			itemSchema.Add(addressTypeCode)
			Dim backIssuesFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With backIssuesFlag
				.Name = "BackIssuesFlag"
				.ColumnName = "BACK_ISSUES_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Back Issues"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(backIssuesFlag)
			Dim changedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With changedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			itemSchema.Add(changedBy)
			Dim changedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With changedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(changedOn)
			Dim comments As StringValuePropertyInfo = New StringValuePropertyInfo()
			With comments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_MEDIUM"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(comments)
			Dim concurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With concurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				' The concurrency id may range from 0 to 999999999999, a twelve-digit ceiling;
				' Convert.ToInt64 parses the string bound into a Long.
				.MinValue = Convert.ToInt64(0)
				.MaxValue = Convert.ToInt64("999999999999")
			End With
			itemSchema.Add(concurrencyId)
			Dim customerAddressId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With customerAddressId
				.Name = "CustomerAddressId"
				.ColumnName = "CUS_ADDRESS_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				' Same twelve-digit Long range as the concurrency id, and the same NUMERIC_ID type
				' reference used by SubProductId.
				.MinValue = Convert.ToInt64(0)
				.MaxValue = Convert.ToInt64("999999999999")
			End With
			itemSchema.Add(customerAddressId)
			Dim emailNotificationForDigitalSubscriptionFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With emailNotificationForDigitalSubscriptionFlag
				.Name = "EmailNotificationForDigitalSubscriptionFlag"
				.ColumnName = "SUB_EMAIL_NOTIFICATION_DIGITAL_ISSUE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Opt in for Email Notification"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(emailNotificationForDigitalSubscriptionFlag)
			Dim masterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With masterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				' The caption shown to users is "Ship-To ID", although the property is named
				' MasterCustomerId.
				.Caption = "Ship-To ID"
				.IsValueType = True
				.IsRequired = True
				' KeyPosition orders the composite key: OrderNumber 1, OrderLineNumber 2,
				' MasterCustomerId 3, SubCustomerId 4, SubProductId 5. These are the same five
				' values that Fill puts in the filter.
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				' The maximum length is not fixed here; it is read from the cached application
				' parameter each time the schema is built. CInt throws if the stored value is not
				' numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			itemSchema.Add(masterCustomerId)
			Dim optedOut As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With optedOut
				.Name = "OptedOut"
				.ColumnName = "OPTED_OUT_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Opted Out"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				' New items start with OptedOut set to False.
				.DefaultValue = False
			End With
			itemSchema.Add(optedOut)
			Dim optedOutDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With optedOutDate
				.Name = "OptedOutDate"
				.ColumnName = "OPTED_OUT_DATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Opted Out Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(optedOutDate)
			Dim orderLineNumber As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With orderLineNumber
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Line"
				.IsValueType = True
				.IsRequired = True
				' OrderNumber, OrderLineNumber and SubProductId are read-only on update. The other
				' key parts, MasterCustomerId and SubCustomerId, carry no such setting.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				' The line number may range from -999 to 999, so negative line numbers pass this
				' range check.
				.MinValue = -999
				.MaxValue = 999
			End With
			itemSchema.Add(orderLineNumber)
			Dim orderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
			With orderNumber
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 10
			End With
			itemSchema.Add(orderNumber)
			Dim orderQuantity As LongValuePropertyInfo = New LongValuePropertyInfo()
			With orderQuantity
				.Name = "OrderQuantity"
				.ColumnName = "ORDER_QTY"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Quantity"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "QUANTITY"
				.AccessModifier = AccessModifiers.Public
				' Quantity defaults to 1 and may range from 0 to 9999999999, a ten-digit ceiling.
				.DefaultValue = 1
				.MinValue = Convert.ToInt64(0)
				.MaxValue = Convert.ToInt64("9999999999")
			End With
			itemSchema.Add(orderQuantity)
			Dim shipViaCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With shipViaCode
				.Name = "ShipViaCode"
				.ColumnName = "SHIP_VIA_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Ship-Via"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' A minimum length of 0 lets an empty ship-via code pass the length check even
				' with a 24-character maximum.
				.MinLength = 0
				.MaxLength = 24
			End With
			itemSchema.Add(shipViaCode)
			Dim subCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With subCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 4
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			itemSchema.Add(subCustomerId)
			Dim subProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With subProductId
				.Name = "SubProductId"
				.ColumnName = "SUB_PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subscription"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' Fifth and last key position; the Product relationship below also uses this value
				' to find the product.
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = Convert.ToInt64(0)
				.MaxValue = Convert.ToInt64("999999999999")
			End With
			itemSchema.Add(subProductId)
			Dim subRateCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With subRateCode
				.Name = "SubRateCode"
				.ColumnName = "SUB_RATE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Rate Code"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 24
			End With
			itemSchema.Add(subRateCode)
			Dim subRateStructure As StringValuePropertyInfo = New StringValuePropertyInfo()
			With subRateStructure
				.Name = "SubRateStructure"
				.ColumnName = "SUB_RATE_STRUCTURE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Rate Structure"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 24
			End With
			itemSchema.Add(subRateStructure)
			' Unlike the other NUMERIC_ID properties, this one sets no MinValue or MaxValue and is
			' not required.
			Dim aTransferFromToProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With aTransferFromToProductId
				.Name = "TransferFromToProductId"
				.ColumnName = "TRANSFER_FROM_TO_PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Transfer From To ProductId"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(aTransferFromToProductId)
			Dim transferPrintDigitalCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With transferPrintDigitalCode
				.Name = "TransferPrintDigitalCode"
				.ColumnName = "TRANSFER_PRINT_DIGITAL_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Transfer Print Digita lCode"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' New items get the default "N" for this code.
				.DefaultValue = "N"
			End With
			itemSchema.Add(transferPrintDigitalCode)
			Dim transferPrintDigitalDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With transferPrintDigitalDate
				.Name = "TransferPrintDigitalDate"
				.ColumnName = "TRANSFER_PRINT_DIGITAL_DATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Transfer Print Digital Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(transferPrintDigitalDate)
			' From here on, the value properties set no ColumnName, TypeRef or length limits, so
			' none of them is bound to a column of ORDER_MBR_SUBSCRIPTION.
			Dim digitalSubscriptionEmailAddress As StringValuePropertyInfo = New StringValuePropertyInfo()
			With digitalSubscriptionEmailAddress
				.Name = "DigitalSubscriptionEmailAddress"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Digital Subscription Email Address"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(digitalSubscriptionEmailAddress)
			Dim isMarkedForDelete As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With isMarkedForDelete
				.Name = "IsMarkedForDelete"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Is Marked For Delete"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(isMarkedForDelete)
			Dim isMembershipAssociateActive As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With isMembershipAssociateActive
				.Name = "IsMembershipAssociateActive"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Is Membership Associate Active"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				' This flag defaults to True, while RefreshDigitalEmailAddress below defaults to
				' False.
				.DefaultValue = True
			End With
			itemSchema.Add(isMembershipAssociateActive)
			Dim refreshDigitalEmailAddress As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With refreshDigitalEmailAddress
				.Name = "RefreshDigitalEmailAddress"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Refresh Digital EmailAddress"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			itemSchema.Add(refreshDigitalEmailAddress)
			Dim subscriberName As StringValuePropertyInfo = New StringValuePropertyInfo()
			With subscriberName
				.Name = "SubscriberName"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subscriber Name"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(subscriberName)
			Dim subscriptionProductName As StringValuePropertyInfo = New StringValuePropertyInfo()
			With subscriptionProductName
				.Name = "SubscriptionProductName"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subscription Product Name"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			itemSchema.Add(subscriptionProductName)
			' Links each subscription to at most one customer (MinOccurs 0, MaxOccurs 1) as a
			' prerequisite. The match uses both MasterCustomerId and SubCustomerId.
			Dim customer As ListPropertyInfo = New ListPropertyInfo()
			With customer
				.Name = "Customer"
				.Type = GetType(CustomerInfo.Customer)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Subscription Benefit Customer"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True))
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True))
			End With
			itemSchema.Add(customer)
			' Associates match on four fields: order number, line, master customer and sub
			' customer. SubProductId is not part of the match, so subscriptions that differ only
			' by product share the same associate lookup.
			Dim membershipAssociateInfo As ListPropertyInfo = New ListPropertyInfo()
			With membershipAssociateInfo
				.Name = "MembershipAssociateInfo"
				.Type = GetType(OrderMembershipAssociate)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Order Member Associate"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(OrderMembershipAssociates)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", True))
				.Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", True))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True))
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True))
			End With
			itemSchema.Add(membershipAssociateInfo)
			' Order detail matches on order number and line only, so every subscription on one
			' order line points to the same detail.
			Dim orderDetailProperty As ListPropertyInfo = New ListPropertyInfo()
			With orderDetailProperty
				.Name = "OrderDetail"
				.Type = GetType(OrderDetail)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Order Detail"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(OrderDetails)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", True))
				.Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", True))
			End With
			itemSchema.Add(orderDetailProperty)
			' This is the only link whose source and target names differ: this item's SubProductId
			' is matched against the product's ProductId.
			Dim product As ListPropertyInfo = New ListPropertyInfo()
			With product
				.Name = "Product"
				.Type = GetType(ProductInfo.Product)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Product"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("SubProductId", "ProductId", True))
			End With
			itemSchema.Add(product)

			' The finished schema is registered only here, after all properties and relationships
			' have been added.
			Me.Schemas.Add(itemSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

#Region "PropertyDescriptor Methods"
		''' <summary>
		''' Returns a collection of PropertyDescriptors (used with the UltraGrid, for example)
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Resolves the concrete item type from the interface, the same way InitializeClass
			' resolves _ItemType.
			Dim itemType As System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderMembershipSubscription))
			' Looks for a public static PropertyDescriptors method, and FlattenHierarchy lets an
			' inherited static method count.
			Dim method As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			' If no such method exists, descriptors come from standard TypeDescriptor reflection
			' over the concrete type.
			If method Is Nothing Then
				Return TypeDescriptor.GetProperties(itemType)
			Else
				' The static method is invoked with no target and no arguments, and its result is
				' cast to the descriptor collection.
				Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

#End Region

	End Class
End Namespace
