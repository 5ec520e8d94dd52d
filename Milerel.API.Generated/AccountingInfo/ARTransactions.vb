' Defines a typed collection of accounts-receivable transaction business objects on top of
' BusinessObjectCollection and maps them to the FAR_TXN table. InitializeClass records the
' collection and item interface types and resolves the concrete API types registered for them.
' InitializeSchema builds the column metadata, the value ranges and three child relationships into
' a single Schema. The typed indexer, search, expand, fill, add and remove members log, delegate
' to the base class and return results typed as ARTransaction or ARTransactions. Find and FindAll
' search the result of Expand() rather than the items as they stand, and Fill by number rewrites
' the shared Filter before loading.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace AccountingInfo
	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below. The three
	''' System.ComponentModel attributes expose the collection to designers and to list data
	''' binding.
	''' </summary>
	<Serializable()> _
	<Description("ARTransactions")>
	<Bindable(True)>
	<ListBindable(True)>
	Public Class ARTransactions
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance of the class. Instance members pass
		''' BusinessContext with each message, but the two Initialize methods log without it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		 #Region " Constructors "
			''' <summary>
			''' Each of the four constructors only forwards its arguments to the base. Any setup,
			''' including whether the Initialize overrides below run, therefore comes from
			''' BusinessObjectCollection.
			''' </summary>
			Public Sub New()
				MyBase.New()
			End Sub
			''' <summary>
			''' Creates the collection under a user, an organization and an organization unit. The
			''' base receives these values unchanged.
			''' </summary>
			Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
				MyBase.New(UserId, OrgId, OrgUnitId)
			End Sub
			''' <summary>
			''' Creates a named collection that belongs to a parent business object. InitializeClass
			''' keeps a name passed here because it only fills in a default when Name is empty.
			''' </summary>
			Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
				MyBase.New(Name, ParentObject)
			End Sub
			''' <summary>
			''' Used when the collection is rebuilt from serialized data. All state is restored by
			''' the base class.
			''' </summary>
			Public Sub New(info As SerializationInfo, context As StreamingContext)
				MyBase.New(info, context)
			End Sub
		#End Region
		#Region " Initializers "
			''' <summary>
			''' Sets the identity of this collection: its display name, its namespace, and the
			''' interface and concrete types of the list and its items.
			''' </summary>
			Protected Overrides Sub InitializeClass()
				_logger.Debug("Entering InitializeClass()")
				' The default name applies only when Name is empty. A name supplied through the
				' (Name, ParentObject) constructor is left as it is.
				If Me.Name.Length = 0 Then Me.Name = "ARTransactions"
				Me.MilerelNamespace = Enumerations.NamespaceEnum.AccountingInfo
				Me._List = GetType(ARTransactions)
				' Each GetAPITypeForInterface call reads the field assigned on the line before it,
				' so the interface fields must be set first. InitializeSchema also reads _List
				' when no schema name is passed to it.
				Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
				Me._Item = GetType(ARTransaction)
				Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
				_logger.Debug("Exiting InitializeClass()")
			End Sub
		#End Region

		''' <summary>
		''' An out-of-range index returns Nothing instead of throwing, so callers must check the
		''' result. For example, with Count = 3, indexes 0 to 2 return items, while 3 or -1 return
		''' Nothing. And evaluates both comparisons, which has no effect on the result here. The
		''' Integer parameter makes this an Overloads member, so other Item overloads in the base
		''' stay reachable.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ARTransaction
			Get
				If nIndex >= 0 And nIndex < Me.Count Then Return MyBase.Item(nIndex) Else Return Nothing
			End Get
		End Property

		''' <summary>
		''' Shadows hides the base Find. A call made through a reference typed as
		''' BusinessObjectCollection therefore reaches the base version, not this one.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of ARTransaction)) As ARTransaction
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ARTransaction))")
			' The argument is checked before Expand runs, so a null predicate never triggers
			' expansion work.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Dim o As ARTransactions = Me.Expand()
			' The predicate is applied to items of the expanded collection in enumeration order
			' and stops at the first match. FirstOrDefault yields Nothing when no item matches, or
			' when the expanded collection is empty.
			Return (From obj As ARTransaction In o Where Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Same search as Find but collects every match. It returns an empty list when none match
		''' and throws ArgumentNullException for a null predicate.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of ARTransaction)) As List(Of ARTransaction)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ARTransaction))") 
			If Not Match Is Nothing Then
				Dim o As ARTransactions = Me.Expand()
				' ToList builds a new List. Adding to or removing from the returned list does not
				' change this collection.
				Return (From obj As ARTransaction In o Where Match(obj)).ToList
			Else
				Throw New ArgumentNullException("Match")
			End If
		End Function

		''' <summary>
		''' These three overloads only log and return the base result typed as ARTransactions. The
		''' run-time object must therefore be an ARTransactions, otherwise the conversion fails.
		''' What expansion does is decided by the base class.
		''' </summary>
		Public Shadows Function Expand() As ARTransactions
			_logger.Debug(BusinessContext, "Executing Expand()") 
			Return MyBase.Expand()
		End Function
		''' <summary>
		''' The supplied filter is handed to the base Expand unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As ARTransactions
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)") 
			Return MyBase.Expand(newFilter)
		End Function
		''' <summary>
		''' The append flag is passed through as given. Its effect is defined by the base Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARTransactions
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)") 
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Loads the transactions whose ARTransactionNumber equals the argument. That column is the
		''' only one given a KeyPosition in the schema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ARTransactionNumber As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal ARTransactionNumber As Long)")
			' Reset clears earlier criteria first, so the load is keyed by the transaction number
			' alone and cannot combine with a stale condition. Nothing here clears the filter
			' afterwards, so a later parameterless Fill reuses the same criterion.
			Me.Filter.Reset()
			' The number is stored in the filter as text. For example, 1024 becomes the criterion
			' ARTransactionNumber = "1024", and -5 becomes "-5".
			Me.Filter.Add("ARTransactionNumber", CStr(ARTransactionNumber))
			Me.Fill()
		End Sub
		''' <summary>
		''' Returns Count - 1 after the base Add, which is the last valid index. For example, with 2
		''' items before the call, the method returns 2. That is the new item's position when the
		''' base appends at the end.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As AccountingInfo.ARTransaction) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARTransaction)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function

		''' <summary>
		''' The base creates the new item. It is returned typed as ARTransaction so callers can set
		''' its properties directly.
		''' </summary>
		Public Overridable Shadows Function Add() As ARTransaction
			_logger.Debug(BusinessContext, "Executing Add()")
			Return MyBase.Add()
		End Function
		''' <summary>
		''' Only adds logging. Removal itself is handled entirely by the base Remove.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As AccountingInfo.ARTransaction)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARTransaction)")
			MyBase.Remove(Item)
		End Sub
		''' <summary>
		''' Builds one Schema that maps each ARTransaction property to a FAR_TXN column with its
		''' caption, type, requiredness and limits, then registers it. The optional arguments
		''' override the schema name, which defaults to _List.FullName, and the item caption, which
		''' defaults to "AR Transaction".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim oSchema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then oSchema.Name = strFullName Else oSchema.Name = _List.FullName
			If Not String.IsNullOrEmpty(strItemCaption) Then oSchema.ItemCaption = strItemCaption Else oSchema.ItemCaption = "AR Transaction"
			' Every ColumnName below is a column of this table.
			oSchema.TableName = "FAR_TXN"
			oSchema.UsePrimarySearchGroup = True
			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			' The same variable is reused, but each block assigns a fresh instance before
			' configuring it, so no settings carry over from one property to the next. Properties
			' enter the schema in the order they are added.
			Dim oProperty As PropertyInfo
			oProperty = New DecimalValuePropertyInfo
			With DirectCast(oProperty, DecimalValuePropertyInfo)
				.Name = "ActualAmount"
				.ColumnName = "ACTUAL_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Invoice Amount"
				.IsValueType = True
				.IsRequired = True
				 .IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "AMOUNT"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' This range allows 13 integer digits and 2 decimal places, from -9999999999999.99
				' to 9999999999999.99.
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "ActualCurrencyCode"
				.ColumnName = "ACTUAL_CURRENCY_CODE"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Currency"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "CURRENCY"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 6
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			oSchema.Add(oProperty)
			oProperty = New DateValuePropertyInfo
			With DirectCast(oProperty, DateValuePropertyInfo)
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				 .IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "Application"
				.ColumnName = "APPLICATION"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Application"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "APPLICATION_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			oSchema.Add(oProperty)
			oProperty = New LongValuePropertyInfo
			With DirectCast(oProperty, LongValuePropertyInfo)
				.Name = "ARTransactionNumber"
				.ColumnName = "FAR_TXN_NO"
				.Type = GetType(Long)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Txn Number"
				.IsValueType = True
				.IsRequired = True
				' ARTransactionNumber is the only property given a KeyPosition, which makes it the
				' single key of the schema. Fill(Long) filters on this property.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' The long identifier ranges here and below allow 12 digits either side of zero:
				' -999999999999 to 999999999999.
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			oSchema.Add(oProperty)
			oProperty = New DecimalValuePropertyInfo
			With DirectCast(oProperty, DecimalValuePropertyInfo)
				.Name = "BaseAmount"
				.ColumnName = "BASE_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Base Amount"
				.IsValueType = True
				.IsRequired = True
				 .IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "AMOUNT"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "Batch"
				.ColumnName = "BATCH"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Batch"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 10
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "BillMasterCustomerId"
				.ColumnName = "BILL_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill-To ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' The maximum length is read from the cached application parameter CUS /
				' CUSTOMER_ID_LENGTH, using a new BusinessContext, each time the schema is built.
				' CInt throws if the stored value is not numeric. The ship-to customer ID uses the
				' same lookup, so the two limits always match.
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			oSchema.Add(oProperty)
			oProperty = New IntegerValuePropertyInfo
			With DirectCast(oProperty, IntegerValuePropertyInfo)
				.Name = "BillSubCustomerId"
				.ColumnName = "BILL_SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' The default of 0 lies at the bottom of the 0 to 999 range. Negative sub IDs fall
				' outside the allowed range.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			oSchema.Add(oProperty)
			oProperty = New DateValuePropertyInfo
			With DirectCast(oProperty, DateValuePropertyInfo)
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				 .IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 2000
			End With
			oSchema.Add(oProperty)
			oProperty = New LongValuePropertyInfo
			With DirectCast(oProperty, LongValuePropertyInfo)
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' Unlike the other long identifiers, ConcurrencyId has a lower bound of 0, so it
				' allows only non-negative values.
				.MinValue = 0L
				.MaxValue = 999999999999
			End With
			oSchema.Add(oProperty)
			oProperty = New LongValuePropertyInfo
			With DirectCast(oProperty, LongValuePropertyInfo)
				.Name = "GLTransactionNumber"
				.ColumnName = "GL_TXN_NO"
				.Type = GetType(Long)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "GL Txn Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			oSchema.Add(oProperty)
			oProperty = New DateValuePropertyInfo
			With DirectCast(oProperty, DateValuePropertyInfo)
				.Name = "InvoiceDate"
				.ColumnName = "INVOICE_DATE"
				.Type = GetType(DateTime)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Invoice Date"
				.IsValueType = True
				 .IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "InvoiceNumber"
				.ColumnName = "INVOICE_NO"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Invoice Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "INVOICE_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 10
			End With
			oSchema.Add(oProperty)
			oProperty = New IntegerValuePropertyInfo
			With DirectCast(oProperty, IntegerValuePropertyInfo)
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Integer)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Line"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch= True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "numeric"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' Order line numbers accept -999 to 999. Unlike the sub-customer IDs, negative
				' values are within range.
				.MinValue = -999
				.MaxValue = 999
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch= True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 10
				' Order numbers are set up for left padding with the character "0" and a prefix of
				' "1", within a maximum length of 10.
				.PaddingDirection = Enumerations.StringPaddingDirectionEnum.Left
				.PaddingCharacter = "0"c
				.PaddingPrefix = "1"
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "ORG"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "ORG"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			oSchema.Add(oProperty)
			oProperty = New DecimalValuePropertyInfo
			With DirectCast(oProperty, DecimalValuePropertyInfo)
				.Name = "PaymentAmount"
				.ColumnName = "PAYMENT_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Amount"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "AMOUNT"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' These bounds have no fractional part, unlike ActualAmount and BaseAmount. For
				' example, 9999999999999.50 exceeds this maximum but fits within ActualAmount's
				' maximum of 9999999999999.99.
				.MinValue = -9999999999999D
				.MaxValue = 9999999999999D
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "PaymentCurrencyCode"
				.ColumnName = "PAYMENT_CURRENCY_CODE"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Currency"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "CURRENCY"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 6
			End With
			oSchema.Add(oProperty)
			oProperty = New DecimalValuePropertyInfo
			With DirectCast(oProperty, DecimalValuePropertyInfo)
				.Name = "PaymentXrate"
				.ColumnName = "PAYMENT_XRATE"
				.Type = GetType(Decimal)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "X-Rate"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "EXCHANGE_RATE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' Exchange rates, here and on Xrate, are bounded at plus or minus 1,000,000,000.
				.MinValue = -1000000000D
				.MaxValue = 1000000000D
			End With
			oSchema.Add(oProperty)
			oProperty = New BooleanValuePropertyInfo
			With DirectCast(oProperty, BooleanValuePropertyInfo)
				.Name = "PostedFlag"
				.ColumnName = "POSTED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Txn. Posted"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "YES_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' Posting starts as False when nothing else sets the flag.
				.DefaultValue = False
			End With
			oSchema.Add(oProperty)
			oProperty = New LongValuePropertyInfo
			With DirectCast(oProperty, LongValuePropertyInfo)
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Product ID"
				.IsValueType = True
				.IsAvailableforAdvancedSearch= True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0L
				.MaxValue = 999999999999
			End With
			oSchema.Add(oProperty)
			oProperty = New BooleanValuePropertyInfo
			With DirectCast(oProperty, BooleanValuePropertyInfo)
				.Name = "ProductReturnAdjustmentFlag"
				.ColumnName = "PRODUCT_RETURN_ADJUSTMENT_FLAG"
				.Type = GetType(Boolean)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Return Adjustment"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "YES_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			oSchema.Add(oProperty)
			oProperty = New LongValuePropertyInfo
			With DirectCast(oProperty, LongValuePropertyInfo)
				.Name = "ReceiptNumber"
				.ColumnName = "RECEIPT_NO"
				.Type = GetType(Long)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "ShipMasterCustomerId"
				.ColumnName = "SHIP_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship-To ID"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch= True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			oSchema.Add(oProperty)
			oProperty = New IntegerValuePropertyInfo
			With DirectCast(oProperty, IntegerValuePropertyInfo)
				.Name = "ShipSubCustomerId"
				.ColumnName = "SHIP_SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch= True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Subsystem"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 4
			End With
			oSchema.Add(oProperty)
			oProperty = New DateValuePropertyInfo
			With DirectCast(oProperty, DateValuePropertyInfo)
				.Name = "TransactionDate"
				.ColumnName = "TXN_DATE"
				.Type = GetType(DateTime)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Txn Date"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch= True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			oSchema.Add(oProperty)
			oProperty = New LongValuePropertyInfo
			With DirectCast(oProperty, LongValuePropertyInfo)
				.Name = "VoucherNumber"
				.ColumnName = "VOUCHER_NO"
				.Type = GetType(Long)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Voucher Number"
				.IsValueType = True
				.IsAvailableforAdvancedSearch= True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			oSchema.Add(oProperty)
			oProperty = New DecimalValuePropertyInfo
			With DirectCast(oProperty, DecimalValuePropertyInfo)
				.Name = "Xrate"
				.ColumnName = "XRATE"
				.Type = GetType(Decimal)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "X-Rate"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "EXCHANGE_RATE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -1000000000D
				.MaxValue = 1000000000D
			End With
			oSchema.Add(oProperty)
			oProperty = New DateValuePropertyInfo
			With DirectCast(oProperty, DateValuePropertyInfo)
				.Name = "XrateDate"
				.ColumnName = "XRATE_DATE"
				.Type = GetType(DateTime)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "X-Rate Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode  = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			oSchema.Add(oProperty)
			oProperty = New CodePropertyInfo
			With DirectCast(oProperty, CodePropertyInfo)
				' Transaction type is a code property rather than a plain value. Its allowed codes
				' come from the application code lookup, filtered by the two parameters below. It
				' is the only scalar property that does not set IsNumberGeneratedUpfront.
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "TransactionTypeCode"
				.ColumnName = "TXN_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Code
				.Caption = "Txn Type"
				.IsValueType = True
				.IsRequired = True
				.Unicode  = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' These parameters restrict the lookup to subsystem FAR and code type TXN_TYPE.
				.Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
				.Parameters.Add(New CodeParameter("Type", "TXN_TYPE", False))
			End With
			oSchema.Add(oProperty)
			oProperty = New StringValuePropertyInfo
			With DirectCast(oProperty, StringValuePropertyInfo)
				' Unlike the other scalar properties, this one sets no ColumnName, TypeRef or
				' MaxLength, so the schema maps it to no FAR_TXN column.
				.Name = "OrderLineFulfillStatusCode"
				.Type = GetType(String)
				.PropertyType= Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Line Fulfill Status Code"
				.IsValueType = True
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			oSchema.Add(oProperty)
			' Details is a cascading child list. Its MaxOccurs is 0, as is the Taxes list, while
			' ReceiptInfo uses 1. The parent's transaction number, order number and order line
			' number are copied into the matching child properties, and only the first pair sets
			' the third RelationshipPair argument to True.
			oProperty = New ListPropertyInfo
			With DirectCast(oProperty, ListPropertyInfo)
				.Name = "Details"
				.Type = GetType(ARTransactionDetails)
				.PropertyType= Enumerations.PropertyTypeEnum.List
				.Caption = "Details"
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ARTransactionDetails)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
				.Relationship.Add(New RelationshipPair("ARTransactionNumber", "ARTransactionNumber", True, Enumerations.ValuePropogationFlags.Copy ))
				.Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", False, Enumerations.ValuePropogationFlags.Copy ))
				.Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", False, Enumerations.ValuePropogationFlags.Copy ))
			End With
			oSchema.Add(oProperty)
			oProperty = New ListPropertyInfo
			With DirectCast(oProperty, ListPropertyInfo)
				.Name = "ReceiptInfo"
				' The property type is the single ARReceipt, while the target collection is
				' ARReceipts. The link is a prerequisite with at most one occurrence, joined on
				' ReceiptNumber.
				.Type = GetType(ARReceipt)
				.PropertyType= Enumerations.PropertyTypeEnum.List
				.Caption = "Receipt Info"
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ARReceipts)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs =1
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("ReceiptNumber", "ReceiptNumber", True, Enumerations.ValuePropogationFlags.Copy ))
			End With
			oSchema.Add(oProperty)
			oProperty = New ListPropertyInfo
			With DirectCast(oProperty, ListPropertyInfo)
				' Taxes are cascading children joined only on ARTransactionNumber. They do not use
				' the order number and line that Details also copies.
				.Name = "Taxes"
				.Type = GetType(ARTransactionTaxes)
				.PropertyType= Enumerations.PropertyTypeEnum.List
				.Caption = "Taxes"
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ARTransactionTaxes)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
				.Relationship.Add(New RelationshipPair("ARTransactionNumber", "ARTransactionNumber", True, Enumerations.ValuePropogationFlags.Copy ))
			End With
			oSchema.Add(oProperty)

			' The properties above become part of the collection only once this schema is added to
			' Schemas.
			Me.Schemas.Add(oSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Returns the property descriptors of the collection's item type
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Because the function is Shared, binding code can ask for descriptors without an
			' instance or any loaded data. The concrete type is resolved from the item interface
			' in the same way InitializeClass sets _ItemType.
			Dim APIType As Type = [Global].App.GetAPITypeForInterface(GetType(AccountingInfo.ARTransaction))
			' FlattenHierarchy lets an inherited public static PropertyDescriptors method be found
			' as well. GetMethod by name alone throws AmbiguousMatchException if several such
			' overloads exist.
			Dim methodInfo As Reflection.MethodInfo = APIType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			If methodInfo Is Nothing Then
				' When the concrete type offers no such method, the descriptors come from standard
				' TypeDescriptor reflection over its properties.
				Return TypeDescriptor.GetProperties(APIType)
			Else
				' The method is invoked as static, with no target and no arguments, so it must
				' take no parameters. DirectCast throws InvalidCastException if the method returns
				' anything other than a PropertyDescriptorCollection.
				Return DirectCast(methodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
