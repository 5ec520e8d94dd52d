' Defines a typed collection of DRATATIXCccOrdsplitBilling records on top of
' BusinessObjectCollection. Most members wrap a base call and cast its result to the concrete item
' or collection type. InitializeClass records the collection and item types. InitializeSchema then
' reads _List, which InitializeClass sets, and describes the USR_Y_CCC_ORDSPLIT_BILLING table
' column by column, with key positions, value ranges, defaults and code lookups. Fill takes the
' three key values in key order, writes them into the instance's Filter as strings and runs the
' parameterless Fill. Find and FindAll apply a predicate to the result of Expand, and the shared
' PropertyDescriptors function exposes the item type's binding properties.
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core
Imports TIMSS.Enumerations


Namespace CommunityInfo
'This is a generated defintion for a Collection of DRATATIXCccOrdsplitBilling.  Put business rules in the user version that derives from this.
	<Serializable(), _
	Description("DRATATIXCccOrdsplitBillings"), Bindable(True), ListBindable(True) > _
	Public Class DRATATIXCccOrdsplitBillings
	Inherits BusinessObjectCollection
	
		''' <summary>
		''' One logger is shared by every instance of this collection. It is used for the entry and
		''' exit debug messages written by each member below.
		''' </summary>
		Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		
		'__________________Constructors___________________
		Public Sub New()
			' Adds no setup of its own, so any initialization comes entirely from the base
			' constructor.
			MyBase.New()
		End Sub
		''' <summary>
		''' Passes the user, organization and organization unit identifiers straight to the base
		''' constructor without checking or changing them.
		''' </summary>
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		''' <summary>
		''' Takes a name and a parent object, both handed to the base constructor. A non-empty name
		''' set here survives InitializeClass, which only fills Name when it is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, _
					   ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' Deserialization constructor, matching the Serializable attribute on the class. It hands
		''' the serialized info and streaming context to the base constructor so the base can
		''' restore its state.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, _
		context as System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		'_____________Override Methods_________________________
		
		'This will set values for the class that are shared between all instances
		Protected Overrides Sub InitializeClass() 
			_logger.Debug("Entering InitializeClass()")
			' The name is only defaulted when empty, so a name supplied through a constructor is
			' kept. Otherwise the collection falls back to its class name.
			If Me.Name.Length = 0 Then
				Me.Name = "DRATATIXCccOrdsplitBillings"
			End If
			Me.MilerelNamespace = 40
			' _List holds the declared collection type, and _ListType holds the type that
			' [Global].App.GetAPITypeForInterface returns for it. InitializeSchema reads
			' _List.FullName, so the schema must be built after this assignment or it fails on
			' Nothing.
			_List = GetType(DRATATIXCccOrdsplitBillings)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			' The item type pair mirrors the collection pair: the declared item type, and the type
			' the application resolves for it.
			_Item = GetType(DRATATIXCccOrdsplitBilling)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		''' <summary>
		''' Typed default indexer that shadows the base Item by signature. An out-of-range index
		''' returns Nothing instead of throwing. For example, with 3 items, indexes 0 to 2 return
		''' items, while -1 or 3 return Nothing.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCccOrdsplitBilling
			Get
				' Both comparisons are evaluated because And does not short-circuit, which is
				' harmless here since neither has side effects.
				If nIndex >= 0 _
					And nIndex < Me.Count Then
					' DirectCast raises InvalidCastException if the base holds an element that is
					' not a DRATATIXCccOrdsplitBilling.
					Return DirectCast(MyBase.Item(nIndex), DRATATIXCccOrdsplitBilling)
				Else
					Return Nothing
				End If
				
			End Get
		End Property
		
		'This uses Linq and lambdas to find the first element of the list that satisfies the predicate.  The predicate provided as a lambda expression: 'Function(elem) elem.Title = "Introduction"
		Public Function Find(ByVal Match As Predicate(Of DRATATIXCccOrdsplitBilling)) As DRATATIXCccOrdsplitBilling
			' The predicate runs over the collection that Expand returns, not over a snapshot
			' taken beforehand.
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCccOrdsplitBilling))")
			' A missing predicate is rejected up front, before Expand is called.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' Elements are cast one by one and tested in order. FirstOrDefault stops at the first
			' match and returns Nothing when no element matches or the collection is empty.
			Return Me.Expand().Select(Function(obj) DirectCast(obj, DRATATIXCccOrdsplitBilling)).Where(Function(elem) Match(elem)).FirstOrDefault
		End Function

		'This uses Linq and lambdas to find all elements of the list that satisfy the predicate.  The predicate provided as a lambda expression: 'Function(elem) elem.Title = "Introduction"
		Public Function FindAll(ByVal Match As Predicate(Of DRATATIXCccOrdsplitBilling)) As List(Of DRATATIXCccOrdsplitBilling)
			' Uses the same Expand-then-filter path as Find, but keeps every match instead of the
			' first one.
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCccOrdsplitBilling))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' ToList builds a new list, so adding to or removing from the result does not change
			' this collection. An empty match set gives an empty list, not Nothing.
			Return Me.Expand().Select(Function(obj) DirectCast(obj, DRATATIXCccOrdsplitBilling)).Where(Function(elem) Match(elem)).ToList
		End Function

		''' <summary>
		''' Returns the base Expand result typed as this collection. The cast fails with
		''' InvalidCastException if the base returns any other collection type.
		''' </summary>
		Public Overloads Function Expand() As DRATATIXCccOrdsplitBillings
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand, DRATATIXCccOrdsplitBillings)
		End Function
		
		''' <summary>
		''' Passes the caller's filter to the base Expand and casts the result to this collection
		''' type.
		''' </summary>
		Public Overloads Function Expand(newFilter As Filter) As DRATATIXCccOrdsplitBillings
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), DRATATIXCccOrdsplitBillings)
		End Function
		
		''' <summary>
		''' The append flag goes to the base unchanged, and the result is cast to this collection
		''' type.
		''' </summary>
		Public Overloads Function Expand(newFilter As Filter, append As Boolean) As DRATATIXCccOrdsplitBillings
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXCccOrdsplitBillings)
		End Function
		
		''' <summary>
		''' The parameters follow the key positions declared in InitializeSchema: order number is 1,
		''' order line number is 2 and effective begin date is 3.
		''' </summary>
		Overridable Overloads Sub Fill(ByVal DRATATIXOrderNumber As String, ByVal DRATATIXOrderLineNumber As Int32, ByVal DRATATIXEffectiveBeginDate As Date)
			'Definition for fill function with keys defined in the database
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal DRATATIXOrderNumber As String,ByVal DRATATIXOrderLineNumber As Integer,ByVal DRATATIXEffectiveBeginDate As Date)")
			' Resetting first stops criteria left over from an earlier Fill or Expand from mixing
			' with the three new key values.
			Me.Filter.Reset
			Me.Filter.Add("DRATATIXOrderNumber", DRATATIXOrderNumber)
			' Filter values are strings, so the line number is converted. For example, 12 becomes
			' "12".
			Me.Filter.Add("DRATATIXOrderLineNumber", CStr(DRATATIXOrderLineNumber))
			' CStr on a Date follows the current culture's date and time format and drops the time
			' part when it is midnight. The text sent to the filter can therefore differ between
			' cultures for the same date.
			Me.Filter.Add("DRATATIXEffectiveBeginDate", CStr(DRATATIXEffectiveBeginDate))
			' Runs the parameterless Fill, which works from the Filter prepared above.
			Fill
		End Sub
				
		''' <summary>
		''' Returns Count minus one after the base Add. For example, a collection holding 3 items
		''' returns 3 once the item is added.
		''' </summary>
		Overridable Overloads Function Add(ByVal Item As DRATATIXCccOrdsplitBilling) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCccOrdsplitBilling)")
			MyBase.Add(Item)
			Return Me.Count -1
		End Function
		
		''' <summary>
		''' Asks the base to create and add a new element, then casts that element to the item type.
		''' </summary>
		Overridable Overloads Function Add() As DRATATIXCccOrdsplitBilling
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), DRATATIXCccOrdsplitBilling)
		End Function
		
		Overridable Overloads Sub Remove(ByVal Item As DRATATIXCccOrdsplitBilling)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCccOrdsplitBilling)")
			' Removal is left entirely to the base, and this override only adds the debug message.
			MyBase.Remove(item)
		End Sub
		
		'By default, InitializeSchema will be called with no parameters,
		'but for cases where the schema should have a different name then thet List type or a different caption for ItemCaption, the method can be called with those items overridden
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			' The optional name and caption override the defaults only when they are non-empty.
			' Passing "" or Nothing gives the same result as omitting them.
			_logger.Debug("Entering InitializeSchema")
			Dim Schema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				Schema.Name = strFullName
			Else
				' Falls back to the full name of the collection type stored in _List by
				' InitializeClass.
				Schema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				Schema.ItemCaption = strItemCaption
			Else
				' Default caption shown for a single item when the caller supplies none.
				Schema.ItemCaption = "Order Split Billing"
			End If
			' Every property added below maps to a column of this table through its ColumnName.
			Schema.TableName = "USR_Y_CCC_ORDSPLIT_BILLING"
			Schema.UsePrimarySearchGroup = True
			Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table  

			' First key column. A string of at most 10 characters, with an empty value allowed by
			' MinLength 0.
			Dim propDRATATIXOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo
			With propDRATATIXOrderNumber 
				.Name = "DRATATIXOrderNumber"
				.ColumnName = "USR_ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Order Number"
				.IsValueType = true
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			Schema.Add(propDRATATIXOrderNumber)

			' Second key column. Values are limited to 0 through 999.
			Dim propDRATATIXOrderLineNumber As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
			With propDRATATIXOrderLineNumber 
				.Name = "DRATATIXOrderLineNumber"
				.ColumnName = "USR_ORDER_LINE_NO"
				.Type = GetType(Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Order Line Number"
				.IsValueType = true
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			Schema.Add(propDRATATIXOrderLineNumber)

			Dim propDRATATIXLabelName As StringValuePropertyInfo = New StringValuePropertyInfo
			With propDRATATIXLabelName 
				.Name = "DRATATIXLabelName"
				.ColumnName = "USR_LABEL_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Label Name"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			Schema.Add(propDRATATIXLabelName)

			' Allows up to three decimal places and three integer digits, so -999.999 and 999.999
			' are the limits. A value of 1000 would be out of range.
			Dim propDRATATIXPercentageDue As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			With propDRATATIXPercentageDue 
				.Name = "DRATATIXPercentageDue"
				.ColumnName = "USR_PERCENTAGE_DUE"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Percentage Due"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PERCENTAGE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999.999D
				.MaxValue = 999.999D
			End With
			Schema.Add(propDRATATIXPercentageDue)

			' AMOUNT-typed decimals allow 13 integer digits and two decimal places. The same
			' limits are repeated for every AMOUNT column below.
			Dim propDRATATIXDueAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			With propDRATATIXDueAmount 
				.Name = "DRATATIXDueAmount"
				.ColumnName = "USR_DUE_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Due Amount"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(propDRATATIXDueAmount)

			' A 64-bit value limited to 0 through 999999999999, which is twelve digits.
			Dim propDRATATIXCustomerCreditCardProfileId As LongValuePropertyInfo = New LongValuePropertyInfo
			With propDRATATIXCustomerCreditCardProfileId 
				.Name = "DRATATIXCustomerCreditCardProfileId"
				.ColumnName = "USR_CUS_CREDIT_CARD_PROFILE_ID"
				.Type = GetType(Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Customer Credit Card Profile Id"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			Schema.Add(propDRATATIXCustomerCreditCardProfileId)

			' The routing number, bank name and bank account number columns are all strings capped
			' at 50 characters.
			Dim propDRATATIXRoutingNumber As StringValuePropertyInfo = New StringValuePropertyInfo
			With propDRATATIXRoutingNumber 
				.Name = "DRATATIXRoutingNumber"
				.ColumnName = "USR_ROUTING_NUMBER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Routing Number"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			Schema.Add(propDRATATIXRoutingNumber)

			Dim propDRATATIXBankName As StringValuePropertyInfo = New StringValuePropertyInfo
			With propDRATATIXBankName 
				.Name = "DRATATIXBankName"
				.ColumnName = "USR_BANK_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Bank Name"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			Schema.Add(propDRATATIXBankName)

			Dim propDRATATIXBankAccountNumber As StringValuePropertyInfo = New StringValuePropertyInfo
			With propDRATATIXBankAccountNumber 
				.Name = "DRATATIXBankAccountNumber"
				.ColumnName = "USR_BANK_ACCOUNT_NUMBER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Bank Account Number"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			Schema.Add(propDRATATIXBankAccountNumber)

			' Date columns set no minimum or maximum here, so no range is declared for them.
			Dim propDRATATIXBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo
			With propDRATATIXBeginDate 
				.Name = "DRATATIXBeginDate"
				.ColumnName = "USR_BEGIN_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Begin Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			Schema.Add(propDRATATIXBeginDate)

			Dim propDRATATIXEndDate As DateValuePropertyInfo = New DateValuePropertyInfo
			With propDRATATIXEndDate 
				.Name = "DRATATIXEndDate"
				.ColumnName = "USR_END_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX End Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			Schema.Add(propDRATATIXEndDate)

			' The flag starts as False when no value is supplied.
			Dim propDRATATIXPrenoteRequiredFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
			With propDRATATIXPrenoteRequiredFlag 
				.Name = "DRATATIXPrenoteRequiredFlag"
				.ColumnName = "USR_PRENOTE_REQUIRED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Prenote Required Flag"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			Schema.Add(propDRATATIXPrenoteRequiredFlag)

			Dim propDRATATIXPrenoteDate As DateValuePropertyInfo = New DateValuePropertyInfo
			With propDRATATIXPrenoteDate 
				.Name = "DRATATIXPrenoteDate"
				.ColumnName = "USR_PRENOTE_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Prenote Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			Schema.Add(propDRATATIXPrenoteDate)

			Dim propDRATATIXLastInstallmentDate As DateValuePropertyInfo = New DateValuePropertyInfo
			With propDRATATIXLastInstallmentDate 
				.Name = "DRATATIXLastInstallmentDate"
				.ColumnName = "USR_LAST_INSTALLMENT_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Last Installment Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			Schema.Add(propDRATATIXLastInstallmentDate)

			Dim propDRATATIXBaseLastInstallmentAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			With propDRATATIXBaseLastInstallmentAmount 
				.Name = "DRATATIXBaseLastInstallmentAmount"
				.ColumnName = "USR_BASE_LAST_INSTALLMENT_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Base Last Installment Amount"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(propDRATATIXBaseLastInstallmentAmount)

			' The added-by and changed-by user columns share a 20-character limit and the same
			' Capitalization setting.
			Dim propAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
			With propAddedBy 
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = 5
			End With
			Schema.Add(propAddedBy)

			Dim propAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
			With propAddedOn 
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' The default is the date part of the server time, read once while this schema is
				' built. Every record created under the same schema instance gets that same date,
				' even if the calendar day has changed since.
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			Schema.Add(propAddedOn)

			Dim propChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
			With propChangedBy 
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = 5
			End With
			Schema.Add(propChangedBy)

			Dim propChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
			With propChangedOn 
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			Schema.Add(propChangedOn)

			' Starts at 0 by default and is limited to 0 through 999999999999.
			Dim propConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
			With propConcurrencyId 
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			Schema.Add(propConcurrencyId)

			' Third key column, which completes the three-part key that Fill filters on.
			Dim propDRATATIXEffectiveBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo
			With propDRATATIXEffectiveBeginDate 
				.Name = "DRATATIXEffectiveBeginDate"
				.ColumnName = "USR_EFFECTIVE_BEGIN_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Effective Begin Date"
				.IsValueType = true
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			Schema.Add(propDRATATIXEffectiveBeginDate)

			Dim propDRATATIXEffectiveEndDate As DateValuePropertyInfo = New DateValuePropertyInfo
			With propDRATATIXEffectiveEndDate 
				.Name = "DRATATIXEffectiveEndDate"
				.ColumnName = "USR_EFFECTIVE_END_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Effective End Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			Schema.Add(propDRATATIXEffectiveEndDate)

			Dim propDRATATIXSplitBillMax As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			With propDRATATIXSplitBillMax 
				.Name = "DRATATIXSplitBillMax"
				.ColumnName = "USR_SPLIT_BILL_MAX"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Split Bill Max"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(propDRATATIXSplitBillMax)

			Dim propDRATATIXPrimaryCopayAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			With propDRATATIXPrimaryCopayAmount 
				.Name = "DRATATIXPrimaryCopayAmount"
				.ColumnName = "USR_PRIMARY_COPAY_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Primary Copay Amount"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(propDRATATIXPrimaryCopayAmount)

			Dim propDRATATIXMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo
			With propDRATATIXMasterCustomerId 
				.Name = "DRATATIXMasterCustomerId"
				.ColumnName = "USR_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Master Customer Id"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The maximum length comes from an application parameter read while the schema is
				' built, not from a constant. CInt throws if that parameter value cannot be
				' converted to an integer.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				.Capitalization = 5
			End With
			Schema.Add(propDRATATIXMasterCustomerId)

			' Limited to 0 through 999, the same range as the order line number.
			Dim propDRATATIXSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
			With propDRATATIXSubCustomerId 
				.Name = "DRATATIXSubCustomerId"
				.ColumnName = "USR_SUB_CUSTOMER_ID"
				.Type = GetType(Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "DRATATIX Sub Customer Id"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			Schema.Add(propDRATATIXSubCustomerId)

			' Code columns are resolved through the app code lookup, using a Subsystem and Type
			' parameter pair. This is the only code column marked as required.
			Dim propDRATATIXAutoPayMethodCode As CodePropertyInfo = New CodePropertyInfo
			With propDRATATIXAutoPayMethodCode 
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"

				.Name = "DRATATIXAutoPayMethodCode"
				.ColumnName = "USR_AUTO_PAY_METHOD_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "DRATATIX Auto Pay Method Code"
				.IsValueType = true
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(new CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(new CodeParameter("Type", "AUTO_PAY_METHOD", False))
			End With
			Schema.Add(propDRATATIXAutoPayMethodCode)

			Dim propDRATATIXReceiptTypeCode As CodePropertyInfo = New CodePropertyInfo
			With propDRATATIXReceiptTypeCode 
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"

				.Name = "DRATATIXReceiptTypeCode"
				.ColumnName = "USR_RECEIPT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "DRATATIX Receipt Type Code"
				.IsValueType = true
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' Looks up codes under a different subsystem from the other ORD-based code
				' columns. The copay type and calculation method columns below likewise use their
				' own subsystem value.
				.Parameters.Add(new CodeParameter("Subsystem", "FAR", False))
				.Parameters.Add(new CodeParameter("Type", "RECEIPT_TYPE", False))
			End With
			Schema.Add(propDRATATIXReceiptTypeCode)

			Dim propDRATATIXEftEndReasonCode As CodePropertyInfo = New CodePropertyInfo
			With propDRATATIXEftEndReasonCode 
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"

				.Name = "DRATATIXEftEndReasonCode"
				.ColumnName = "USR_EFT_END_REASON_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "DRATATIX Eft End Reason Code"
				.IsValueType = true
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(new CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(new CodeParameter("Type", "EFT_END_REASON", False))
			End With
			Schema.Add(propDRATATIXEftEndReasonCode)

			Dim propDRATATIXAccountTypeCode As CodePropertyInfo = New CodePropertyInfo
			With propDRATATIXAccountTypeCode 
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"

				.Name = "DRATATIXAccountTypeCode"
				.ColumnName = "USR_ACCOUNT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "DRATATIX Account Type Code"
				.IsValueType = true
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(new CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(new CodeParameter("Type", "ACCOUNT_TYPE", False))
			End With
			Schema.Add(propDRATATIXAccountTypeCode)

			Dim propDRATATIXPrimaryCopayTypeCode As CodePropertyInfo = New CodePropertyInfo
			With propDRATATIXPrimaryCopayTypeCode 
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"

				.Name = "DRATATIXPrimaryCopayTypeCode"
				.ColumnName = "USR_PRIMARY_COPAY_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "DRATATIX Primary Copay Type Code"
				.IsValueType = true
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(new CodeParameter("Subsystem", "USR", False))
				.Parameters.Add(new CodeParameter("Type", "SPLIT_BILL_COPAY_TYPE", False))
			End With
			Schema.Add(propDRATATIXPrimaryCopayTypeCode)

			Dim propDRATATIXCalcMethodCode As CodePropertyInfo = New CodePropertyInfo
			With propDRATATIXCalcMethodCode 
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"

				.Name = "DRATATIXCalcMethodCode"
				.ColumnName = "USR_CALC_METHOD_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "DRATATIX Calc Method Code"
				.IsValueType = true
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(new CodeParameter("Subsystem", "USR", False))
				.Parameters.Add(new CodeParameter("Type", "SPLIT_BILL_CALC_METHOD", False))
			End With
			Schema.Add(propDRATATIXCalcMethodCode)
	
			' The schema takes effect only once it is registered here, after all columns have been
			' added.
			Me.Schemas.Add(Schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		'_____________Shared Methods__________________________
		
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Resolves the item's interface type to the type the application uses for it, so the
			' descriptors describe that resolved type.
			Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCccOrdsplitBilling))
			' Searches public static members, including inherited ones through FlattenHierarchy,
			' for a method named PropertyDescriptors.
			Dim descriptorMethod As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			' When no such method exists, falls back to the standard component-model properties of
			' the resolved type.
			If descriptorMethod Is Nothing Then
				Return TypeDescriptor.GetProperties(t)
			End If
			' The method is invoked with no instance and no arguments, so a matching method must
			' be static and take no parameters. Its result must be a PropertyDescriptorCollection
			' or the cast fails.
			Return DirectCast(descriptorMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End Function
	End Class
End Namespace
