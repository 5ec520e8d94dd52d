' Keeps a typed, bindable collection of rows from the database view ORD_MASTER_ASYNC_DETAILS_VW,
' while the inherited BusinessObjectCollection does the storing, loading and filtering.
' InitializeClass records the interface types for the list and its items and resolves the concrete
' types the application maps to them. InitializeSchema then turns each view column into a property
' description with its .NET type, caption, key position and range. InitializeSchema names the
' schema after _List when no name is passed in, so it depends on InitializeClass having set _List
' first. The remaining members wrap base calls and cast their results to
' OrderMasterAsyncDetailsView or to this list type, and Fill loads the rows matching the view's
' two-part key.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo
	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below. Bindable and
	''' ListBindable mark the class for data binding, and PropertyDescriptors at the bottom supplies
	''' the columns a bound control shows.
	''' </summary>
	<Serializable()> _
	<ComponentModel.Description("OrderMasterAsyncDetailsViewList")> _
	<ComponentModel.Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
	Public Class OrderMasterAsyncDetailsViewList
		Inherits BusinessObjectCollection
		''' <summary>
		''' One shared logger serves the whole class, so every instance writes to the same category.
		''' Most calls pass BusinessContext so the debug message carries the caller's context; the
		''' two initialize methods log without it.
		''' </summary>
		Private Shared ReadOnly _logger  As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' Default construction only delegates to the base; the type and schema setup happens in
		''' the overridden initialize methods, not here.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' The user, organization and organization unit ids are forwarded unchanged; this class
		''' neither checks nor stores them.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds the list as a named child of a parent business object; the name and parent go
		''' straight to the base.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' This is the constructor signature .NET serialization calls for a type that writes its
		''' own data. It only forwards to the base, so any field this class adds would also need
		''' handling in the base's serialization.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the list's identity before it is used. Name must not be Nothing here, because its
		''' Length is read. A non-empty name given earlier, for example through the (Name,
		''' ParentObject) constructor, is kept rather than overwritten.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If (Me.Name.Length = 0) Then Me.Name = "OrderMasterAsyncDetailsViewList"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
			' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
			' [Global].App.GetAPITypeForInterface returns for them. The concrete classes can
			' therefore differ from the ones named here.
			_List = GetType(OrderMasterAsyncDetailsViewList)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(OrderMasterAsyncDetailsView)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Shadows hides the base indexer only when the variable's declared type is this class;
		''' through a BusinessObjectCollection reference the base indexer runs instead. An index
		''' outside 0..Count-1 returns Nothing instead of throwing: with Count = 3, indexes 3 and -1
		''' both give Nothing. And evaluates both comparisons, which is harmless here.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderMasterAsyncDetailsView
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					' DirectCast throws InvalidCastException if the slot holds a BusinessObject
					' that is not an OrderMasterAsyncDetailsView.
					Return DirectCast(MyBase.Item(nIndex), OrderMasterAsyncDetailsView)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Searches the list returned by Expand() rather than Me directly, and returns the first
		''' item for which Match is True, or Nothing when none matches. A Nothing predicate is
		''' rejected before Expand runs. The Where is lazy, so the search stops at the first hit.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of OrderMasterAsyncDetailsView)) As OrderMasterAsyncDetailsView
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderMasterAsyncDetailsView))")
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			Return Expand().Select(Of OrderMasterAsyncDetailsView)(Function(obj) DirectCast(obj, OrderMasterAsyncDetailsView)).Where(Function(obj As OrderMasterAsyncDetailsView) Match.Invoke(DirectCast(obj, OrderMasterAsyncDetailsView))).FirstOrDefault()
		End Function

		''' <summary>
		''' Works like Find but collects every match into a new List. The result is an empty list,
		''' never Nothing, when nothing matches, and changing it does not change this collection.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderMasterAsyncDetailsView)) As System.Collections.Generic.List(Of OrderMasterAsyncDetailsView)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMasterAsyncDetailsView))")
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			Return Expand().Select(Of OrderMasterAsyncDetailsView)(Function(obj) DirectCast(obj, OrderMasterAsyncDetailsView)).Where(Function(obj As OrderMasterAsyncDetailsView) Match.Invoke(DirectCast(obj, OrderMasterAsyncDetailsView))).ToList()
		End Function

		''' <summary>
		''' All three Expand overloads forward to the matching base overload and cast the result
		''' back to this list type. The cast throws InvalidCastException if the base returns any
		''' other collection type.
		''' </summary>
		Public Shadows Function Expand() As OrderMasterAsyncDetailsViewList
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand(), OrderMasterAsyncDetailsViewList)
		End Function

		''' <summary>
		''' The filter goes to the base unchanged; what it selects is decided there.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As OrderMasterAsyncDetailsViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), OrderMasterAsyncDetailsViewList)
		End Function

		''' <summary>
		''' Both the filter and the append switch pass straight through, so the base alone decides
		''' what append does to the existing items.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderMasterAsyncDetailsViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), OrderMasterAsyncDetailsViewList)
		End Function

		''' <summary>
		''' Loads by the view's composite key: OrderMasterAsyncId is key position 1 and
		''' OnsiteOrderLineNo is key position 2 in InitializeSchema. The filter is reset before the
		''' two criteria are added. The names given to Filter.Add must match the schema property
		''' names exactly.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrderMasterAsyncId As Long, ByVal OnsiteOrderLineNo As Integer)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderMasterAsyncId As Long,ByVal OnsiteOrderLineNo As Integer)")
			Me.Filter.Reset()
			' Filter values are passed as text, so OrderMasterAsyncId 1234 and OnsiteOrderLineNo 2
			' become "1234" and "2".
			Me.Filter.Add("OrderMasterAsyncId", CStr(OrderMasterAsyncId))
			Me.Filter.Add("OnsiteOrderLineNo", CStr(OnsiteOrderLineNo))
			Fill()
		End Sub

		''' <summary>
		''' Returns the position as Count - 1, read after the base Add, so it is the last index.
		''' With 4 items before the call, it returns 4.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As OrderMasterAsyncDetailsView) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMasterAsyncDetailsView)")
			MyBase.Add(DirectCast(Item, BusinessObject))
			Return Me.Count - 1
		End Function

		''' <summary>
		''' The base creates the new item and the cast hands it back typed. It throws if the base
		''' produces an item of another type.
		''' </summary>
		Public Overridable Shadows Function Add() As OrderMasterAsyncDetailsView
			_logger.Debug(BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), OrderMasterAsyncDetailsView)
		End Function

		''' <summary>
		''' Removal goes straight to the base; an item typed as the view is widened to
		''' BusinessObject for the call.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As OrderMasterAsyncDetailsView)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMasterAsyncDetailsView)")
			MyBase.Remove(DirectCast(Item, BusinessObject))
		End Sub

		''' <summary>
		''' Builds one Schema for the view and adds it to Schemas at the end. Each column gets a
		''' property info of the matching .NET type, its database column name, a caption, a TypeRef
		''' domain name and, where set, bounds. An empty or Nothing strFullName or strItemCaption
		''' falls back to the defaults below.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Schema = New Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				' _List is set in InitializeClass. If this runs before it, _List is Nothing and
				' reading FullName throws NullReferenceException.
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Order Master Async Details View"
			End If
			objSchema.TableName = "ORD_MASTER_ASYNC_DETAILS_VW"
			objSchema.UsePrimarySearchGroup = True
			' The source is marked as a view rather than a table; the base decides what that
			' changes when rows are loaded or saved.
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View
			' Amount is a required decimal with a default of 0. Its bounds ±9999999999999.99 allow
			' 13 digits before the point and 2 after it, 15 digits in all.
			Dim objAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With objAmount
				.Name = "Amount"
				.ColumnName = "AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Amount"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			objSchema.Add(objAmount)
			Dim objAppeal As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objAppeal
				.Name = "Appeal"
				.ColumnName = "APPEAL"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Appeal"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "APPEAL_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' MinLength 0 allows an empty string; MaxLength caps the text at 24 characters.
				' The string columns below follow the same pattern with their own maximums.
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objAppeal)
			Dim objBatch As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objBatch
				.Name = "Batch"
				.ColumnName = "BATCH"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Batch"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			objSchema.Add(objBatch)
			' No MinLength or MaxLength is set for this column, so the defaults of
			' StringValuePropertyInfo apply. The same holds for GiftFrequencyCode, ProductCode and
			' RecurringGiftStatusCode.
			Dim objBillCustomerName As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objBillCustomerName
				.Name = "BillCustomerName"
				.ColumnName = "BILL_CUSTOMER_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill Customer Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objBillCustomerName)
			Dim objBillMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objBillMasterCustomerId
				.Name = "BillMasterCustomerId"
				.ColumnName = "BILL_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill Master Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The maximum length comes from the cached application parameter
				' CUSTOMER_ID_LENGTH in group CUS, read when the schema is built. CInt throws if
				' the parameter value is not numeric, and a schema already built keeps the length
				' it read. Payor and Ship master customer ids repeat the same lookup.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(objBillMasterCustomerId)
			Dim objBillSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With objBillSubCustomerId
				.Name = "BillSubCustomerId"
				.ColumnName = "BILL_SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill Sub Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Every sub customer id column allows -999 through 999, three digits either side
				' of zero.
				.MinValue = -999
				.MaxValue = 999
			End With
			objSchema.Add(objBillSubCustomerId)
			Dim objCampaign As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objCampaign
				.Name = "Campaign"
				.ColumnName = "CAMPAIGN"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Campaign"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CAMPAIGN_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objCampaign)
			Dim objCCTransactionId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objCCTransactionId
				.Name = "CCTransactionId"
				.ColumnName = "CC_TXN_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "CC Transaction Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' Free-text references allow up to 8000 characters, the same limit used for
				' CheckReference below.
				.MaxLength = 8000
			End With
			objSchema.Add(objCCTransactionId)
			Dim objCheckReference As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objCheckReference
				.Name = "CheckReference"
				.ColumnName = "CHECK_REFERENCE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Check Reference"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			objSchema.Add(objCheckReference)
			Dim objComments As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objComments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_MEDIUM"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
			End With
			objSchema.Add(objComments)
			Dim objDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objDescription
				.Name = "Description"
				.ColumnName = "DESCRIPTION"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 500
			End With
			objSchema.Add(objDescription)
			Dim objFund As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objFund
				.Name = "Fund"
				.ColumnName = "FUND"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Fund"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FUND_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objFund)
			Dim objFundRaisingEventDetailId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With objFundRaisingEventDetailId
				.Name = "FundRaisingEventDetailId"
				.ColumnName = "FND_EVENT_DETAIL_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Fund Raising Event Detail Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The Long id columns allow twelve digits either side of zero, up to
				' ±999999999999.
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			objSchema.Add(objFundRaisingEventDetailId)
			Dim objFundRaisingEventId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With objFundRaisingEventId
				.Name = "FundRaisingEventId"
				.ColumnName = "FND_EVENT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Fund Raising Event Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			objSchema.Add(objFundRaisingEventId)
			Dim objGiftFrequencyCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objGiftFrequencyCode
				.Name = "GiftFrequencyCode"
				.ColumnName = "GIFT_FREQUENCY_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Gift Frequency"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' TypeRef is CODE_CODE here, yet unlike KeyCode and the other CODE_CODE columns
				' this one sets no length limits.
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objGiftFrequencyCode)
			Dim objKeyCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objKeyCode
				.Name = "KeyCode"
				.ColumnName = "KEY_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Key Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objKeyCode)
			Dim objListCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objListCode
				.Name = "ListCode"
				.ColumnName = "LIST_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "List Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objListCode)
			Dim objMarketCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objMarketCode
				.Name = "MarketCode"
				.ColumnName = "MARKET_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Market Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objMarketCode)
			' No range is set for this date, so only the defaults of DateValuePropertyInfo apply.
			Dim objNextRecurringGiftDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With objNextRecurringGiftDate
				.Name = "NextRecurringGiftDate"
				.ColumnName = "NEXT_RECURRING_GIFT_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Next Recurring Gift Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objNextRecurringGiftDate)
			Dim objOnsiteOrderLineNo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With objOnsiteOrderLineNo
				.Name = "OnsiteOrderLineNo"
				.ColumnName = "ONSITE_ORDER_LINE_NO"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Onsite Order Line No"
				.IsValueType = True
				.IsRequired = True
				' Second part of the key: rows are identified by OrderMasterAsyncId together with
				' this line number, the same pair Fill(Long, Integer) filters on. No MinValue or
				' MaxValue is set.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "int"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objOnsiteOrderLineNo)
			Dim objOrderDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With objOrderDate
				.Name = "OrderDate"
				.ColumnName = "ORDER_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objOrderDate)
			Dim objOrderMasterAsyncId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With objOrderMasterAsyncId
				.Name = "OrderMasterAsyncId"
				.ColumnName = "ORDER_MASTER_ASYNC_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Master Async Id"
				.IsValueType = True
				.IsRequired = True
				' First part of the key. Unlike the other Long ids, its range starts at 0, so a
				' negative value is outside the allowed range.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objOrderMasterAsyncId)
			Dim objOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objOrderNumber
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "OrderNumber"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			objSchema.Add(objOrderNumber)
			Dim objOrderRejectReason As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objOrderRejectReason
				.Name = "OrderRejectReason"
				.ColumnName = "ORDER_REJECT_REASON"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Reject Reason"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			objSchema.Add(objOrderRejectReason)
			Dim objOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				' OrganizationId and OrganizationUnitId are both required and share the ORG domain
				' and an 8-character limit.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			objSchema.Add(objOrganizationId)
			Dim objOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			objSchema.Add(objOrganizationUnitId)
			Dim objPayorMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objPayorMasterCustomerId
				.Name = "PayorMasterCustomerId"
				.ColumnName = "PAYOR_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Payor Master Customer Id"
				.IsValueType = True
				' The payor customer pair is required, while the bill and ship customer pairs are
				' optional.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(objPayorMasterCustomerId)
			Dim objPayorSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With objPayorSubCustomerId
				.Name = "PayorSubCustomerId"
				.ColumnName = "PAYOR_SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Payor Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999
				.MaxValue = 999
			End With
			objSchema.Add(objPayorSubCustomerId)
			Dim objProcessedToProductionDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With objProcessedToProductionDate
				.Name = "ProcessedToProductionDate"
				.ColumnName = "PROCESSED_TO_PRODUCTION_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Processed To Production Date"
				.IsValueType = True
				' ProcessedToProductionDate is marked required, while ProcessedToProductionFlag
				' below is optional and defaults to False.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objProcessedToProductionDate)
			Dim objProcessedToProductionFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With objProcessedToProductionFlag
				.Name = "ProcessedToProductionFlag"
				.ColumnName = "PROCESSED_TO_PRODUCTION_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Processed To Production Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Each YES_NO column maps to Boolean and defaults to False, as do
				' ReceivedAtSiteFlag and RecurringGiftFlag.
				.DefaultValue = False
			End With
			objSchema.Add(objProcessedToProductionFlag)
			Dim objProcessingStatusCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objProcessingStatusCode
				.Name = "ProcessingStatusCode"
				.ColumnName = "PROCESSING_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Processing Status Code"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objProcessingStatusCode)
			Dim objProductCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objProductCode
				.Name = "ProductCode"
				.ColumnName = "PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objProductCode)
			Dim objProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With objProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			objSchema.Add(objProductId)
			Dim objReceiptTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objReceiptTypeCode
				.Name = "ReceiptTypeCode"
				.ColumnName = "RECEIPT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Type Code"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			objSchema.Add(objReceiptTypeCode)
			Dim objReceivedAtSiteFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With objReceivedAtSiteFlag
				.Name = "ReceivedAtSiteFlag"
				.ColumnName = "RECEIVED_AT_SITE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Received At Site Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objReceivedAtSiteFlag)
			Dim objRecurringGiftFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With objRecurringGiftFlag
				.Name = "RecurringGiftFlag"
				.ColumnName = "RECURRING_GIFT_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Recurring Gift Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			objSchema.Add(objRecurringGiftFlag)
			Dim objRecurringGiftStatusCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objRecurringGiftStatusCode
				.Name = "RecurringGiftStatusCode"
				.ColumnName = "RECURRING_GIFT_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Recurring Gift Status Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objRecurringGiftStatusCode)
			Dim objShipMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With objShipMasterCustomerId
				.Name = "ShipMasterCustomerId"
				.ColumnName = "SHIP_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship Master Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(objShipMasterCustomerId)
			Dim objShipSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With objShipSubCustomerId
				.Name = "ShipSubCustomerId"
				.ColumnName = "SHIP_SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship Sub Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999
				.MaxValue = 999
			End With
			objSchema.Add(objShipSubCustomerId)
			' The schema joins Schemas only after every column has been added. Each call builds a
			' new Schema object and adds it again.
			Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Shared, so it can run with no instance. It resolves the concrete item type and uses that
		''' type's own public static PropertyDescriptors if one exists; FlattenHierarchy lets an
		''' inherited static count too. Otherwise it falls back to TypeDescriptor.GetProperties.
		''' GetAPITypeForInterface must return a type, or _t.GetMethod throws. GetMethod by name
		''' alone throws AmbiguousMatchException when more than one overload matches.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim _t As Type = [Global].App.GetAPITypeForInterface(GetType(OrderMasterAsyncDetailsView))
			Dim mi As System.Reflection.MethodInfo = _t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If mi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(_t)
			Else
				' The method is invoked with no target and no arguments, so it must be static and
				' take no parameters.
				Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace
