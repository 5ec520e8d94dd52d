' Defines a typed collection of AR batch detail rows on top of the shared business-object
' collection base, and binds each row to the FAR_BATCH_DETAIL table through a schema built in
' code. The constructors only forward to the base. InitializeClass records the collection and item
' interface types and resolves their API types, and InitializeSchema describes every column,
' lookup and related list. Fill narrows the shared Filter to five key values before the base load
' runs, while Find and FindAll first call Expand and then test each item with a caller's
' predicate. The typed Item, Add, Remove and Expand members wrap base members and convert their
' results to ARBatchDetail or ARBatchDetails, and PropertyDescriptors exposes the item type's
' descriptors for data binding.
Option Strict Off
Option Explicit On

Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging

Namespace AccountingInfo

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below so instances can be
    ''' serialized, and Bindable and ListBindable mark the collection and its items for data-binding
    ''' designers and controls.
    ''' </summary>
    <Serializable(), _
     Description("ARBatchDetails"), _
     Bindable(True), _
     ListBindable(True)> _
    Public Class ARBatchDetails
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance. It is used only for debug tracing when members
		''' are entered or exit.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Sets no local state. Nothing in this class calls InitializeClass or InitializeSchema, so
		''' any such setup has to come from the base constructor.
		''' </summary>
		Public Sub New()

			MyBase.New()

		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit context straight to the base.
		''' Nothing is stored here.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

			MyBase.new(UserId, OrgId, OrgUnitId)

		End Sub

		''' <summary>
		''' Builds the collection as a named child of a parent business object. InitializeClass
		''' assigns its default name only when Name is empty, so a name given here is kept if it is
		''' set before that call.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

			MyBase.new(Name, ParentObject)

		End Sub

		''' <summary>
		''' This is the deserialization constructor that the runtime looks for on serializable
		''' types. The info and context are handed to the base unchanged.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

			MyBase.New(Info, Context)

		End Sub

		''' <summary>
		''' Fills in the type fields that base members and InitializeSchema read. InitializeSchema
		''' takes its default schema name from _List.FullName, so this method must run before it.
		''' </summary>
		Protected Overrides Sub InitializeClass()

			_logger.Debug("Entering InitializeClass()")

			' The default name is applied only when the name is empty, so a caller-supplied name,
			' such as one from the Name and Parent constructor, is left alone.
			If Me.Name.Length = 0 Then
				Me.Name = "ARBatchDetails"
			End If

			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AccountingInfo
			' _List is this interface type itself, and _ListType is whatever
			' App.GetAPITypeForInterface maps it to, so the concrete collection type at run time
			' may be a different class.
			Me._List = GetType(ARBatchDetails)
			Me._ListType = App.GetAPITypeForInterface(Me._List)
			' The item pair follows the same pattern: _Item is the ARBatchDetail interface and
			' _ItemType is its mapped API type, which PropertyDescriptors also resolves
			' independently.
			Me._Item = GetType(ARBatchDetail)
			Me._ItemType = App.GetAPITypeForInterface(Me._Item)

			_logger.Debug("Exiting InitializeClass()")

		End Sub

		''' <summary>
		''' Returns Nothing for an index out of range instead of throwing. For example, with Count =
		''' 3, an index of 3 or -1 gives Nothing and an index of 2 gives the last item. An item that
		''' cannot be cast to ARBatchDetail raises InvalidCastException.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ARBatchDetail
			Get
				'This indexer allows to search using a property order by index
				If nIndex >= 0 And nIndex < Me.Count Then
					' CType turns the base item into the typed interface so callers need no cast
					' of their own.
					Return CType(MyBase.Item(nIndex), ARBatchDetail)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first item, in collection order, that satisfies the predicate, or Nothing
		''' when none does. The search runs on the collection returned by Expand rather than
		''' directly on Me, so items that Expand brings in are searched too.
		''' </summary>
		Overloads Function Find(ByVal Match As Predicate(Of ARBatchDetail)) As ARBatchDetail

			'Use find/findAll to search a business object collection using business object's properties
			_logger.Debug(Me.BusinessContext,"Executing Find(Match As Predicate(Of ARBatchDetail))")

			' The null check comes before Expand, so a call without a predicate fails at once and
			' triggers no loading.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			'Expand the whole collection
			Dim oCollection As ARBatchDetails = Me.Expand()

			' Select and Where are lazy, so FirstOrDefault stops at the first match. With items A,
			' B and C where only B matches, the predicate runs on A and B and returns B without
			' testing C. DirectCast throws if any item visited is not an ARBatchDetail.
			Return oCollection.Select(Of ARBatchDetail)(Function(obj As BusinessObject) DirectCast(obj, ARBatchDetail)).Where(Function(obj As ARBatchDetail) Match(obj)).FirstOrDefault

		End Function

		''' <summary>
		''' Returns every matching item in collection order as a new List. The result is an empty
		''' list, never Nothing, when nothing matches, and it works on the Expand result just as
		''' Find does.
		''' </summary>
		Overloads Function FindAll(ByVal Match As Predicate(Of ARBatchDetail)) As List(Of ARBatchDetail)

			'Use find/findAll to search a business object collection using business object's properties
			_logger.Debug(Me.BusinessContext,"Executing FindAll(Match As Predicate(Of ARBatchDetail))")

			' This argument check also runs before Expand, so a missing predicate never causes a
			' load.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			'Expand the whole collection
			Dim oCollection As ARBatchDetails = Me.Expand()

			' ToList forces the whole sequence, so the predicate runs exactly once on every item.
			' Changing the collection afterwards does not change the returned list.
			Return oCollection.Select(Of ARBatchDetail)(Function(obj As BusinessObject) DirectCast(obj, ARBatchDetail)).Where(Function(obj As ARBatchDetail) Match(obj)).ToList

		End Function

		''' <summary>
		''' Each Expand overload only logs and forwards to the base. With Option Strict Off, the
		''' base result is converted implicitly to ARBatchDetails, and that conversion fails at run
		''' time if the base returns some other type.
		''' </summary>
		Overloads Function Expand() As ARBatchDetails

			_logger.Debug(Me.BusinessContext,"Executing Expand()")
			Return MyBase.Expand()

		End Function

		''' <summary>
		''' Forwards the given filter to the base Expand. How the filter combines with the current
		''' Filter is decided by the base.
		''' </summary>
		Overloads Function Expand(ByVal newFilter As Filter) As ARBatchDetails

			_logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)

		End Function

		''' <summary>
		''' The append flag is passed through untouched, and its effect on items already loaded is
		''' defined by the base Expand.
		''' </summary>
		Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARBatchDetails

			_logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)

		End Function

		''' <summary>
		''' Loads rows matching one value for each of the five KeyPosition columns in the schema
		''' (OrganizationId 1, OrganizationUnitId 2, Batch 3, ReceiptTypeCode 4, CurrencyCode 5).
		''' These are the same five properties that link a row to its Receipts list.
		''' </summary>
		Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal [Batch] As String, ByVal ReceiptTypeCode As String, ByVal CurrencyCode As String)

			_logger.Debug(Me.BusinessContext,"Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Batch As String,ByVal ReceiptTypeCode As String,ByVal CurrencyCode As String)")

			' Reset has to come first so that criteria left by an earlier Fill or by caller code
			' do not mix with the five values added below.
			Me.Filter.Reset

			'Filter for OrganizationId (Type: ORG, DBType: String)
			Me.Filter.Add("OrganizationId", OrganizationId)

			'Filter for OrganizationUnitId (Type: ORG, DBType: String)
			Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)

			'Filter for Batch (Type: BATCH_ID, DBType: String)
			Me.Filter.Add("Batch", [Batch])

			'Filter for ReceiptTypeCode (Type: RECEIPT_TYPE, DBType: String)
			Me.Filter.Add("ReceiptTypeCode", ReceiptTypeCode)

			'Filter for CurrencyCode (Type: CURRENCY, DBType: String)
			Me.Filter.Add("CurrencyCode", CurrencyCode)

			' No parameterless Fill is declared in this class, so this call goes to the base,
			' which loads using the Filter just built.
			Me.Fill

		End Sub

		''' <summary>
		''' Returns Count - 1 after the base Add, which is the new item's index only when the base
		''' appends to the end. For example, with 4 items before the call, Count becomes 5 and the
		''' method returns 4.
		''' </summary>
		Overridable Overloads Function Add(ByVal Item As AccountingInfo.ARBatchDetail) As Integer

			_logger.Debug(MyBase.BusinessContext,"Execuint Add(ByVal Item As AccountingInfo.ARBatchDetail)")
			MyBase.Add(Item)
			Return Me.Count - 1

		End Function

		''' <summary>
		''' Lets the base create and add a new item and returns it, converted to ARBatchDetail.
		''' </summary>
		Overridable Overloads Function Add() As ARBatchDetail

			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return MyBase.Add

		End Function

		''' <summary>
		''' A typed pass-through to the base Remove. The effect of removing an item that is not in
		''' the collection is left to the base.
		''' </summary>
		Overridable Overloads Sub Remove(ByVal Item As AccountingInfo.ARBatchDetail)

			_logger.Debug(MyBase.BusinessContext,"Executing Remove(ByVal Item As AccountingInfo.ARBatchDetail)")
			MyBase.Remove(Item)

		End Sub

		''' <summary>
		''' Builds one Schema that maps every ARBatchDetail property to its column, type, caption,
		''' limits, lookup or relationship, and registers it in Schemas. The two optional arguments
		''' override the default schema name and item caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

			_logger.Debug("Entering InitializeSchema")

			' The schema is kept in a local variable and added to Me.Schemas only at the end, so
			' an exception partway through leaves no half-built schema registered.
			Dim Schema As Schema = New Schema
			Dim ActualCalculatedAmount As DecimalValuePropertyInfo
			Dim ActualControlAmount As DecimalValuePropertyInfo
			Dim ActualDeferredAmount As DecimalValuePropertyInfo
			Dim AddedBy As StringValuePropertyInfo
			Dim AddedOn As DateValuePropertyInfo
			Dim BaseCalculatedAmount As DecimalValuePropertyInfo
			Dim BaseControlAmount As DecimalValuePropertyInfo
			Dim BaseCurrencyAdjustmentAmount As DecimalValuePropertyInfo
			Dim BaseDeferredAmount As DecimalValuePropertyInfo
			Dim Batch As StringValuePropertyInfo
			Dim CalculatedCount As LongValuePropertyInfo
			Dim ChangedBy As StringValuePropertyInfo
			Dim ChangedOn As DateValuePropertyInfo
			Dim ConcurrencyId As LongValuePropertyInfo
			Dim ControlCount As LongValuePropertyInfo
			Dim DebitAccount As StringValuePropertyInfo
			Dim MerchantId As StringValuePropertyInfo
			Dim OrganizationId As StringValuePropertyInfo
			Dim OrganizationUnitId As StringValuePropertyInfo
			Dim Xrate As DecimalValuePropertyInfo
			Dim XrateDate As DateValuePropertyInfo
			Dim CurrencyCode As CodePropertyInfo
			Dim PaymentHandler As CodePropertyInfo
			Dim ReceiptTypeCode As CodePropertyInfo
			Dim ActualDifferenceAmount As DecimalValuePropertyInfo
			Dim BaseDifferenceAmount As DecimalValuePropertyInfo
			Dim DifferenceCount As LongValuePropertyInfo
			Dim IsCreditCardReceipt As BooleanValuePropertyInfo
			Dim IsEcheckReceipt As BooleanValuePropertyInfo
			Dim ReceiptTypeActualAmountDifference As DecimalValuePropertyInfo
			Dim ReceiptTypeBaseAmountDifference As DecimalValuePropertyInfo
			Dim ReceiptTypeCountDifference As LongValuePropertyInfo
			Dim ReceiptTypeDepositAmount As DecimalValuePropertyInfo
			Dim ReceiptTypeDescription As StringValuePropertyInfo
			Dim Vendor As StringValuePropertyInfo
			Dim BatchInfo As ListPropertyInfo
			Dim Receipts As ListPropertyInfo
			Dim ReceiptTypeInfo As ListPropertyInfo

			'Set the Name of the Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				Schema.Name = strFullName
			Else
				Schema.Name = Me._List.FullName
			End If

			'Set the Item Caption of the schema
			If Not String.IsNullOrEmpty(strItemCaption) Then
				Schema.ItemCaption = strItemCaption
			Else
				Schema.ItemCaption = "AR Batch Detail"
			End If

			'Set TableName
			Schema.TableName = "FAR_BATCH_DETAIL"

			'Set UsePrimarySearchGroup
			Schema.UsePrimarySearchGroup = True

			'Set DatabaseObjectType
			Schema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table

			'ActualCalculatedAmount (Type: AMOUNT DBType: Decimal)
			ActualCalculatedAmount = New DecimalValuePropertyInfo
			' This amount is required but read-only on both insert and update, so callers cannot
			' set it directly. Its default is 0, and its range of plus or minus 9999999999999.99
			' allows 13 integer digits and 2 decimal places.
			With ActualCalculatedAmount
				.Name = "ActualCalculatedAmount"
				.ColumnName = "ACTUAL_CALCULATED_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Actual Calculated"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(ActualCalculatedAmount)

			'ActualControlAmount (Type: AMOUNT DBType: Decimal)
			ActualControlAmount = New DecimalValuePropertyInfo
			' Unlike the calculated amount, the control amount has no read-only flags, so callers
			' enter it. It has the same default of 0 and the same signed range.
			With ActualControlAmount
				.Name = "ActualControlAmount"
				.ColumnName = "ACTUAL_CONTROL_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Actual Control Amount"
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
			Schema.Add(ActualControlAmount)

			'ActualDeferredAmount (Type: AMOUNT DBType: Decimal)
			ActualDeferredAmount = New DecimalValuePropertyInfo
			' The deferred amount is read-only like the calculated amount, but it is neither
			' required nor given a DefaultValue.
			With ActualDeferredAmount
				.Name = "ActualDeferredAmount"
				.ColumnName = "ACTUAL_DEFERRED_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Actual Deferred"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(ActualDeferredAmount)

			'AddedBy (Type: USER_ID DBType: String)
			AddedBy = New StringValuePropertyInfo
			' Maps to the ADDOPER column. It is required and limited to 20 characters, and it
			' carries no read-only flags.
			With AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			Schema.Add(AddedBy)

			'AddedOn (Type: datetime DBType: DateTime)
			AddedOn = New DateValuePropertyInfo
			With AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(AddedOn)

			'BaseCalculatedAmount (Type: AMOUNT DBType: Decimal)
			BaseCalculatedAmount = New DecimalValuePropertyInfo
			With BaseCalculatedAmount
				.Name = "BaseCalculatedAmount"
				.ColumnName = "BASE_CALCULATED_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Base Calculated"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(BaseCalculatedAmount)

			'BaseControlAmount (Type: AMOUNT DBType: Decimal)
			BaseControlAmount = New DecimalValuePropertyInfo
			' This is the only amount here whose MinValue is 0, so a negative base control amount
			' falls outside its range, while the other amounts accept negative values.
			With BaseControlAmount
				.Name = "BaseControlAmount"
				.ColumnName = "BASE_CONTROL_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Base Control Amount"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(BaseControlAmount)

			'BaseCurrencyAdjustmentAmount (Type: AMOUNT DBType: Decimal)
			BaseCurrencyAdjustmentAmount = New DecimalValuePropertyInfo
			' The caption presents this column as "Currency Correction Write-off". It is required,
			' defaults to 0, and is read-only on insert and update.
			With BaseCurrencyAdjustmentAmount
				.Name = "BaseCurrencyAdjustmentAmount"
				.ColumnName = "BASE_CURRENCY_ADJUSTMENT_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Currency Correction Write-off"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(BaseCurrencyAdjustmentAmount)

			'BaseDeferredAmount (Type: AMOUNT DBType: Decimal)
			BaseDeferredAmount = New DecimalValuePropertyInfo
			With BaseDeferredAmount
				.Name = "BaseDeferredAmount"
				.ColumnName = "BASE_DEFERRED_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Base Deferred"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			Schema.Add(BaseDeferredAmount)

			'Batch (Type: BATCH_ID DBType: String)
			Batch = New StringValuePropertyInfo
			' Third key part. It is read-only only on update, so it can be set when a row is
			' inserted but not changed afterwards. It allows at most 10 characters.
			With Batch
				.Name = "Batch"
				.ColumnName = "BATCH"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Batch"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 10
			End With
			Schema.Add(Batch)

			'CalculatedCount (Type: numeric DBType: Int64)
			CalculatedCount = New LongValuePropertyInfo
			' A required count with a range of 0 to 9999999999, that is, ten digits. It is
			' read-only on insert and update, just like the calculated amounts.
			With CalculatedCount
				.Name = "CalculatedCount"
				.ColumnName = "CALCULATED_COUNT"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Calculated Count"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999 '(Upper Bound 9999999999)
			End With
			Schema.Add(CalculatedCount)

			'ChangedBy (Type: USER_ID DBType: String)
			ChangedBy = New StringValuePropertyInfo
			With ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			Schema.Add(ChangedBy)

			'ChangedOn (Type: datetime DBType: DateTime)
			ChangedOn = New DateValuePropertyInfo
			With ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(ChangedOn)

			'ConcurrencyId (Type: CONCURRENCY_ID DBType: Int64)
			ConcurrencyId = New LongValuePropertyInfo
			' Not required and not read-only. Its upper bound of 999999999999 allows twelve
			' digits, and it starts at 0.
			With ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999 '(Upper Bound 999999999999)
			End With
			Schema.Add(ConcurrencyId)

			'ControlCount (Type: numeric DBType: Int64)
			ControlCount = New LongValuePropertyInfo
			' The control count mirrors CalculatedCount's range and default but has no read-only
			' flags, so it can be entered.
			With ControlCount
				.Name = "ControlCount"
				.ColumnName = "CONTROL_COUNT"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Control Count"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999 '(Upper Bound 9999999999)
			End With
			Schema.Add(ControlCount)

			'DebitAccount (Type: ACCOUNT_NO DBType: String)
			DebitAccount = New StringValuePropertyInfo
			With DebitAccount
				.Name = "DebitAccount"
				.ColumnName = "DEBIT_ACCOUNT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Cash Account"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 32
			End With
			Schema.Add(DebitAccount)

			'MerchantId (Type: varchar DBType: String)
			MerchantId = New StringValuePropertyInfo
			With MerchantId
				.Name = "MerchantId"
				.ColumnName = "MERCHANT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Merchant Id"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 30
			End With
			Schema.Add(MerchantId)

			'OrganizationId (Type: ORG DBType: String)
			OrganizationId = New StringValuePropertyInfo
			' First key part, limited to 8 characters. It is read-only on both insert and update,
			' unlike Batch, which can still be set on insert.
			With OrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			Schema.Add(OrganizationId)

			'OrganizationUnitId (Type: ORG DBType: String)
			OrganizationUnitId = New StringValuePropertyInfo
			' Second key part. Its flags and length match OrganizationId.
			With OrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			Schema.Add(OrganizationUnitId)

			'Xrate (Type: EXCHANGE_RATE DBType: Decimal)
			Xrate = New DecimalValuePropertyInfo
			' Required. It defaults to 1 and is limited to the range from -1000000000 to
			' 1000000000.
			With Xrate
				.Name = "Xrate"
				.ColumnName = "XRATE"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Exchange Rate"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EXCHANGE_RATE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 1
				.MinValue = -1000000000D
				.MaxValue = 1000000000D
			End With
			Schema.Add(Xrate)

			'XrateDate (Type: datetime DBType: DateTime)
			XrateDate = New DateValuePropertyInfo
			' Required and read-only only on update, so the exchange date is fixed once a row has
			' been inserted.
			With XrateDate
				.Name = "XrateDate"
				.ColumnName = "XRATE_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Exchange Date"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(XrateDate)

			'CurrencyCode (Type: CURRENCY DBType: String)
			CurrencyCode = New CodePropertyInfo
			' Fifth key part. Its values come from the aggregate code-list lookup named
			' CurrencyCodeLookup, it is flagged for advanced search, and it is read-only on insert
			' and update.
			With CurrencyCode
				.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AggregateCodeList
				.LookupName = "CurrencyCodeLookup"
				.Name = "CurrencyCode"
				.ColumnName = "CURRENCY_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Currency"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 5
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CURRENCY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(CurrencyCode)

			'PaymentHandler (Type: CODE_CODE DBType: String)
			PaymentHandler = New CodePropertyInfo
			' Not required, and read-only on update. Its lookup values come from the code list
			' named AppCodeLookup.
			With PaymentHandler
				.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeList
				.LookupName = "AppCodeLookup"
				.Name = "PaymentHandler"
				.ColumnName = "PAYMENT_HANDLER_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Payment Handler"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				'Setting parameters to retrieve the lookup collection for property PaymentHandler
				.Parameters.Add(New CodeParameter("Subsystem", "CCP", False))
				' Both parameters pass literal strings with the third argument False, whereas
				' ReceiptTypeCode passes property names with True.
				.Parameters.Add(New CodeParameter("Type", "PAYMENT_HANDLER", False))
			End With
			Schema.Add(PaymentHandler)

			'ReceiptTypeCode (Type: RECEIPT_TYPE DBType: String)
			ReceiptTypeCode = New CodePropertyInfo
			' Fourth key part, required and read-only on update. It is drawn from the
			' ReceiptCodeListLookup aggregate list and flagged for advanced search.
			With ReceiptTypeCode
				.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AggregateCodeList
				.LookupName = "ReceiptCodeListLookup"
				.Name = "ReceiptTypeCode"
				.ColumnName = "RECEIPT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Receipt Type"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 4
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				'Setting parameters to retrieve the lookup collection for property ReceiptTypeCode
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				' The lookup parameters name this row's OrganizationId and OrganizationUnitId
				' properties, so the available receipt types depend on those two values.
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			Schema.Add(ReceiptTypeCode)

			'ActualDifferenceAmount (Type: DBType: Decimal)
			ActualDifferenceAmount = New DecimalValuePropertyInfo
			' This property and the ones that follow, through Vendor, set no ColumnName, TypeRef,
			' range or required flag, so unlike the properties above they are not tied to a
			' FAR_BATCH_DETAIL column in this schema.
			With ActualDifferenceAmount
				.Name = "ActualDifferenceAmount"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Actual Difference Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(ActualDifferenceAmount)

			'BaseDifferenceAmount (Type: DBType: Decimal)
			BaseDifferenceAmount = New DecimalValuePropertyInfo
			With BaseDifferenceAmount
				.Name = "BaseDifferenceAmount"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Difference"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(BaseDifferenceAmount)

			'DifferenceCount (Type: DBType: Int64)
			DifferenceCount = New LongValuePropertyInfo
			With DifferenceCount
				.Name = "DifferenceCount"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Difference"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(DifferenceCount)

			'IsCreditCardReceipt (Type: DBType: Boolean)
			IsCreditCardReceipt = New BooleanValuePropertyInfo
			' The two Boolean properties, for credit-card and e-check receipts, are also declared
			' without a column, with only a name, type and caption.
			With IsCreditCardReceipt
				.Name = "IsCreditCardReceipt"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Is Credit Card Receipt"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(IsCreditCardReceipt)

			'IsEcheckReceipt (Type: DBType: Boolean)
			IsEcheckReceipt = New BooleanValuePropertyInfo
			With IsEcheckReceipt
				.Name = "IsEcheckReceipt"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Is Echeck Receipt"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(IsEcheckReceipt)

			'ReceiptTypeActualAmountDifference (Type: DBType: Decimal)
			ReceiptTypeActualAmountDifference = New DecimalValuePropertyInfo
			' The four ReceiptType difference and deposit properties use their own names as
			' captions, and they have no column mapping, just like the other column-less
			' properties.
			With ReceiptTypeActualAmountDifference
				.Name = "ReceiptTypeActualAmountDifference"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "ReceiptTypeActualAmountDifference"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(ReceiptTypeActualAmountDifference)

			'ReceiptTypeBaseAmountDifference (Type: DBType: Decimal)
			ReceiptTypeBaseAmountDifference = New DecimalValuePropertyInfo
			With ReceiptTypeBaseAmountDifference
				.Name = "ReceiptTypeBaseAmountDifference"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "ReceiptTypeBaseAmountDifference"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(ReceiptTypeBaseAmountDifference)

			'ReceiptTypeCountDifference (Type: DBType: Int64)
			ReceiptTypeCountDifference = New LongValuePropertyInfo
			With ReceiptTypeCountDifference
				.Name = "ReceiptTypeCountDifference"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "ReceiptTypeCountDifference"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(ReceiptTypeCountDifference)

			'ReceiptTypeDepositAmount (Type: DBType: Decimal)
			ReceiptTypeDepositAmount = New DecimalValuePropertyInfo
			With ReceiptTypeDepositAmount
				.Name = "ReceiptTypeDepositAmount"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "ReceiptTypeDepositAmount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(ReceiptTypeDepositAmount)

			'ReceiptTypeDescription (Type: DBType: String)
			ReceiptTypeDescription = New StringValuePropertyInfo
			With ReceiptTypeDescription
				.Name = "ReceiptTypeDescription"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Type Description"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(ReceiptTypeDescription)

			'Vendor (Type: DBType: String)
			Vendor = New StringValuePropertyInfo
			' Vendor is the last value property. Like the others since ActualDifferenceAmount, it
			' is a plain string with no column or length limit.
			With Vendor
				.Name = "Vendor"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Vendor"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			Schema.Add(Vendor)

			'BatchInfo (Type: DBType: AccountingInfo.ARBatch)
			BatchInfo = New ListPropertyInfo
			' Links each detail to at most one ARBatch, found through the ARBatches collection.
			' The relationship is a prerequisite and is matched only on Batch, whose value is
			' copied between the two sides.
			With BatchInfo
				.Name = "BatchInfo"
				.Type = GetType(AccountingInfo.ARBatch)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "BatchInfo"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(AccountingInfo.ARBatches)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("Batch", "Batch", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			Schema.Add(BatchInfo)

			'Receipts (Type: DBType: AccountingInfo.ARReceipts)
			Receipts = New ListPropertyInfo
			' Links to the ARReceipts collection through a cascading relationship. It matches on
			' all five key properties, the same five that Fill filters on, and copies each value.
			' No caption is set for it.
			With Receipts
				.Name = "Receipts"
				.Type = GetType(AccountingInfo.ARReceipts)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(AccountingInfo.ARReceipts)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("Batch", "Batch", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ReceiptTypeCode", "ReceiptTypeCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CurrencyCode", "CurrencyCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			Schema.Add(Receipts)

			'ReceiptTypeInfo (Type: DBType: AccountingInfo.ARReceiptType)
			ReceiptTypeInfo = New ListPropertyInfo
			' Links to at most one ARReceiptType as a prerequisite. It matches on organization,
			' organization unit and receipt type code but not on Batch or CurrencyCode, so every
			' batch detail with the same three values shares one receipt type.
			With ReceiptTypeInfo
				.Name = "ReceiptTypeInfo"
				.Type = GetType(AccountingInfo.ARReceiptType)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Receipt Type Info"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(AccountingInfo.ARReceiptTypes)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ReceiptTypeCode", "ReceiptTypeCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			Schema.Add(ReceiptTypeInfo)

			' Registering the finished schema is the last step, after all properties and
			' relationships have been added.
			Me.Schemas.Add(Schema)

			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>
		''' Resolves the API type mapped to ARBatchDetail and returns that type's own shared
		''' PropertyDescriptors result when one exists. Otherwise it falls back to the standard
		''' TypeDescriptor properties of the type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

		    Dim oAPIType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ARBatchDetail))
		    ' FlattenHierarchy lets GetMethod find a public shared PropertyDescriptors method that
		    ' is declared on a base of the API type. If more than one public shared overload has
		    ' that name, GetMethod throws AmbiguousMatchException.
		    Dim oPropertyDesc As System.Reflection.MethodInfo = oAPIType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)

		    If oPropertyDesc Is Nothing Then
		        ' When no such method exists, the reflected properties of the concrete API type
		        ' are used instead of those of the interface.
		        Return System.ComponentModel.TypeDescriptor.GetProperties(oAPIType)
		    Else
		        ' The target is Nothing because the method is shared, and the argument list is
		        ' Nothing, so the method found must take no parameters. The Object it returns is
		        ' converted implicitly to PropertyDescriptorCollection.
		        Return oPropertyDesc.Invoke(Nothing, Nothing)
		    End If

		End Function

	End Class


End Namespace
