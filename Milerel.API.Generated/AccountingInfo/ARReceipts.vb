' Holds a typed, bindable collection of AR receipt items on top of the shared business-object
' collection base, and describes in InitializeSchema how each receipt property maps to the
' FAR_RECEIPT table, which limits and defaults apply, which code lookups supply its codes and
' which related lists hang off it. The typed indexer, search, expand, fill, add and remove members
' cast to ARReceipt or forward to the base class, and each logs through one shared logger.
' InitializeClass records the declared list and item types in fields that InitializeSchema later
' reads, so the class setup has to run before a schema is built without an explicit name. Fill
' narrows the collection's own filter to the receipt number, which the schema marks as key
' position 1, and the child transaction and card-answer lists are tied to that same number.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS
Namespace AccountingInfo
''' <summary>
''' Contains a collection of AR Receipts
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("ARReceipts")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ARReceipts
	Inherits BusinessObjectCollection

	''' <summary>
	''' One logger is shared by every instance of this collection. The members below write entry and
	''' call messages to it at debug level, most of them together with the instance's
	''' BusinessContext, so log lines from different users or organizations can be told apart.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' constructor
    ''' </summary>
    ''' <remarks></remarks>
	Public Sub New()

		' Parameterless construction defers entirely to the base and sets nothing itself; the
		' default name and the list and item types are assigned in InitializeClass, not here.
		MyBase.New()
	End Sub

    ''' <summary>
    ''' constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

        ' The user, organization and organization-unit identifiers are passed to the base
        ' constructor unchanged. This class adds no checks on them, so empty strings or Nothing
        ' reach the base exactly as given.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' constructor
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="ParentObject"></param>
    ''' <remarks></remarks>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

		' The name and parent object are handed to the base. InitializeClass replaces Name only
		' when its length is zero, so a non-empty name that lands in Name through this path is
		' kept instead of the "ARReceipts" default.
		MyBase.New(Name, ParentObject)
	End Sub

    ''' <summary>
    ''' constructor for serialization
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="context"></param>
    ''' <remarks></remarks>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

		' The class carries the Serializable attribute, and a type deserialized through
		' SerializationInfo needs a constructor with exactly this signature; both arguments are
		' forwarded to the base unchanged.
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Sets the collection's identity before use: its default name, its namespace tag, and the
	''' declared and resolved list and item types that InitializeSchema and the base class rely on.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Only an empty Name is replaced, so a name supplied earlier survives. Example: a
		' collection built with the parameterless constructor and no name ends up named
		' "ARReceipts"; one built with a non-empty name keeps that name.
		If Name.Length = 0 Then Name = "ARReceipts"
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AccountingInfo
		' _List and _Item keep the declared types, and _ListType and _ItemType the types that
		' App.GetAPITypeForInterface returns for them. InitializeSchema falls back to
		' _List.FullName for the schema name, so this assignment must happen before a schema is
		' built with an empty strFullName, or that FullName access fails on Nothing.
		_List = GetType(ARReceipts)
		_ListType = App.GetAPITypeForInterface(_List)
		' The item side mirrors the list side. PropertyDescriptors performs the same ARReceipt
		' lookup through App.GetAPITypeForInterface on its own and does not read these fields,
		' because it is Shared and has no instance to read them from.
		_Item = GetType(ARReceipt)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	''' <summary>
	''' Retrieves a single Item from the Collection by its index
	''' </summary>
	''' <value>Index into the Collection's List</value>
	''' <value>Nothing if the index is not valid</value>
	''' <returns>An item from the Collection</returns>
	''' <remarks></remarks>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ARReceipt
		Get
			' Bounds are checked by hand instead of letting the base throw. With Count = 3,
			' indexes 0, 1 and 2 return a receipt, while 3 or -1 go to the Else branch.
			If nIndex >= 0 And nIndex < Me.Count Then
				' The base item is cast with CType, so an element that is not an ARReceipt raises
				' InvalidCastException here rather than producing Nothing.
				Return CType(MyBase.Item(nIndex), ARReceipt)
			Else
				' An out-of-range index returns Nothing instead of throwing, so callers must test
				' the result for Nothing rather than catch ArgumentOutOfRangeException.
				Return Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' Finds and returns an item in the collection that matches
	'''	the predicate.
	''' </summary>
	''' <param name="Match">The lambda expression that is applied to each item in the collection.</param>
	''' <returns>The first item that is found that satisfies the expression.</returns>
	''' <exception cref="System.ArgumentNullException">Thrown when the Match parameter is Nothing.</exception>
	Public Shadows Function Find(ByVal Match As Predicate(Of ARReceipt)) As ARReceipt
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ARReceipt))")
		' The guard runs before Expand is called, so passing Nothing throws ArgumentNullException
		' without expanding or touching the collection.
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Searches the collection that Expand() returns, not only the items already held, casting
		' each element to ARReceipt before the predicate sees it. Because the query is lazy,
		' FirstOrDefault stops at the first match in enumeration order and later elements are
		' neither cast nor tested; when no element matches, the result is Nothing.
		Return Expand().Select(Function(obj) CType(obj, ARReceipt)).Where(Function(o) Match.Invoke(o)).FirstOrDefault()
	End Function

	''' <summary>
	''' Finds and returns a list of items in the collection that match
	'''	the predicate.
	''' </summary>
	''' <param name="Match">The lambda expression that is applied to each item in the collection.</param>
	''' <returns>The list of items that satisfy the expression.</returns>
	''' <exception cref="System.ArgumentNullException">Thrown when the Match parameter is Nothing.</exception>
	Public Shadows Function FindAll(ByVal Match As Predicate(Of ARReceipt)) As List(Of ARReceipt)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ARReceipt))")
		' Same Nothing guard as Find, checked before Expand runs.
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Runs the same cast-and-filter pipeline over Expand() as Find, but ToList collects every
		' match in enumeration order. When nothing matches, the result is an empty list rather
		' than Nothing, and since ToList builds a new list, adding to or removing from it does not
		' change this collection.
		Return Expand().Select(Function(obj) CType(obj, ARReceipt)).Where(Function(o) Match.Invoke(o)).ToList()
	End Function

	''' <summary>
	''' Expands the parent collection with the full contents of the filtered child objects
	''' </summary>
	''' <remarks></remarks>
	Public Shadows Function Expand() As ARReceipts
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		' Shadows hides the base Expand overloads from callers holding an ARReceipts reference and
		' returns the base result as ARReceipts. Apart from the log line, this layer adds nothing,
		' so all expansion behaviour lives in the base; the conversion on return requires the base
		' to hand back an ARReceipts instance.
		Return MyBase.Expand()
	End Function

	''' <summary>
	''' Expands the parent collection with the full contents of the filtered child objects
	''' </summary>
	''' <remarks></remarks>
	Public Shadows Function Expand(ByVal newFilter As Filter) As ARReceipts
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		' The filter is passed through untouched; no receipt-specific conditions are added, so the
		' expansion is driven only by what newFilter describes.
		Return MyBase.Expand(newFilter)
	End Function


	''' <summary>
	''' Expands the parent collection with the full contents of the filtered child objects
	''' </summary>
	''' <remarks></remarks>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARReceipts
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' append is forwarded as given. This layer does not interpret it, so whether expanded rows
		' are added to or replace the current contents is decided by the base.
		Return MyBase.Expand(newFilter, append)
	End Function


	''' <summary>
	''' Fills the Collection with the receipt that has the given ReceiptNumber
	''' </summary>
	''' <param name="ReceiptNumber">Key field</param>
	''' <remarks></remarks>
	Public Overridable Overloads Sub Fill(ByVal ReceiptNumber As Long)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ReceiptNumber As Long)")
		' Reset comes first so the fill is driven by the receipt number alone and not combined
		' with conditions left on the collection's shared Filter by earlier calls. Because the
		' filter belongs to the collection, whatever it held before this call is gone afterwards.
		Me.Filter.Reset()
		' ReceiptNumber is the schema's key property (KeyPosition 1, column RECEIPT_NO). Example:
		' Fill(1001) leaves the filter holding only ReceiptNumber = 1001 before the parameterless
		' Fill runs.
		Me.Filter.Add("ReceiptNumber", ReceiptNumber)
		' The parameterless Fill is called after Reset and Add, so it runs against the filter that
		' was just built rather than against the earlier one.
		Me.Fill()
	End Sub

	''' <summary>
	''' Adds an item to the collection
	''' </summary>
	''' <param name="Item"></param>
	''' <returns>Index of the item in the collection</returns>
	''' <remarks>Overriding this method is encouraged so developers can provide their own SPECIFIC
	''' implementation of this method's signature</remarks>
	Public Overridable Function Add(ByVal Item As ARReceipt) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARReceipt)")
		' The base Add does the work; this overload exists so callers can pass an ARReceipt
		' directly and receive an index back.
		MyBase.Add(Item)
		' The returned index is Count - 1 after the base Add, which is the new item's position
		' only if the base appends at the end. Example: adding to a collection of two receipts
		' makes Count 3 and returns 2.
		Return MyBase.Count - 1
	End Function

    ''' <summary>
    ''' Suppresses the code-analysis rule that suggests base types for parameters, applied to the
    ''' parameterless Add that follows.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1011:ConsiderPassingBaseTypesAsParameters")> _
	Public Overridable Function Add() As ARReceipt
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		' Creation of the new item is left to the base Add, and its result is returned typed as
		' ARReceipt through an implicit conversion on return.
		Return MyBase.Add()
	End Function

	''' <summary>
	''' Removes an item from the collection
	''' </summary>
	''' <param name="Item"></param>
	''' <remarks>Overriding this method is encouraged so developers can provide their own SPECIFIC
	''' implementation of this method's signature</remarks>
	Public Overridable Shadows Sub Remove(ByVal Item As ARReceipt)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARReceipt)")
		' Declared Shadows, not Overrides: a caller holding a base-typed reference reaches the
		' base Remove directly and skips this method and any subclass override of it; only calls
		' made through an ARReceipts reference come here.
		MyBase.Remove(Item)
	End Sub

    ''' <summary>
    ''' initialize the schema 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        ' A single Schema describes every receipt property. The With block fills its name,
        ' caption, table and property list, and the finished schema is registered on Schemas only
        ' at the end of the block, after every property has been added.
        Dim objSchema As New Schema
        With objSchema
            ' A non-empty strFullName wins; otherwise the name falls back to the full name of the
            ' list type stored by InitializeClass. Example: called with no arguments, the schema
            ' is named after the full name of the ARReceipts type.
            If Not String.IsNullOrEmpty(strFullName) Then
                .Name = strFullName
            Else
                .Name = _List.FullName
            End If
            ' The caption follows the same rule: an empty or Nothing strItemCaption yields "AR
            ' Receipt".
            If Not String.IsNullOrEmpty(strItemCaption) Then
                .ItemCaption = strItemCaption
            Else
                .ItemCaption = "AR Receipt"
            End If
            ' Every entry below that sets a ColumnName maps to a column of this one table.
            .TableName = "FAR_RECEIPT"
            .UsePrimarySearchGroup = True
            .DatabaseObjectType = DatabaseObjectTypeEnum.Base

            ' One variable per property-info kind is declared and reused. Each block assigns a
            ' fresh instance before setting it, so no two schema entries share an info object even
            ' though the variable name repeats.
            Dim objProperty As DecimalValuePropertyInfo

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "ActualAmount"
				.ColumnName = "ACTUAL_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Amount"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Among the entries with TypeRef "AMOUNT", only ActualAmount has a floor of zero;
				' every other one allows down to -9999999999999.99. It is also required and sets
				' no DefaultValue, unlike the deferred and deposit amounts, which default to 0.
				.MinValue = 0.0
				' The D suffix makes this a Decimal literal, so the two fraction digits are held
				' exactly; the bound allows thirteen whole digits and two decimals.
				.MaxValue = 9999999999999.99D
			End With
			' This .Add belongs to the schema, not the property, because the inner With on
			' objProperty has ended and the outer With on objSchema is in effect again; the same
			' holds for every .Add that follows an End With.
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "ActualDeferredAmount"
				.ColumnName = "ACTUAL_DEFERRED_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Deferred"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Deferred and deposit amounts default to 0 and may be negative; they are not
				' required, so a new receipt that never sets them carries the zero default.
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "ActualDepositAmount"
				.ColumnName = "ACTUAL_DEPOSIT_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Deposit"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			.Add(objProperty)

			Dim objStringProperty As StringValuePropertyInfo

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				' AddedBy and AddedOn map to ADDOPER and ADDDATE. AddedBy is required and capped
				' at 20 characters, the same cap as ChangedBy further down, which is not required.
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			.Add(objStringProperty)

			Dim objDateProperty As DateValuePropertyInfo

			objDateProperty = New DateValuePropertyInfo
			With objDateProperty
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "Application"
				.ColumnName = "APPLICATION"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Application"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "APPLICATION_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Application is required and limited to 12 characters.
				.MaxLength = 12
			End With
			.Add(objStringProperty)

			objDateProperty = New DateValuePropertyInfo
			With objDateProperty
				' AuthorizationRecyclingEndDate is neither required nor given a default, so it can
				' stay empty on a new receipt.
				.Name = "AuthorizationRecyclingEndDate"
				.ColumnName = "AUTHORIZATION_RECYCLING_END_DATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Authorization Recycling End Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "BankAccountNumber"
				.ColumnName = "BANK_ACCOUNT_NUMBER"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Account Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' MinLength 0 is set explicitly, so an empty account number is within range; the
				' upper limits are 17 here and 19 for the routing number below.
				.MinLength = 0
				.MaxLength = 17
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "BankRoutingNumber"
				.ColumnName = "BANK_ROUTING_NUMBER"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Routing Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 19
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "BaseAmount"
				.ColumnName = "BASE_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Base Amount"
				.IsValueType = True
				.IsRequired = True
				' BaseAmount is required and offered for advanced search, and, unlike
				' ActualAmount, it may be negative.
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "BaseDeferredAmount"
				.ColumnName = "BASE_DEFERRED_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Base Deferred"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "BaseDepositAmount"
				.ColumnName = "BASE_DEPOSIT_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Base Deposit"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "Batch"
				.ColumnName = "BATCH"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Batch"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Batch is required and limited to 10 characters. It is also one of the values
				' both batch-detail code lookups and the BatchDetailInfo relation take from this
				' receipt, so those cannot resolve until Batch is set.
				.MaxLength = 10
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "BillMasterCustomerId"
				.ColumnName = "BILL_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill-To ID"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The maximum length is read from the cached application parameter
				' CUSTOMER_ID_LENGTH in the CUS group when this schema is built, with a new
				' BusinessContext. The length therefore follows configuration rather than a
				' literal, and MasterCustomerId further down reads the same parameter, so both
				' customer ids share one limit.
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			.Add(objStringProperty)

			Dim objIntegerProperty As IntegerValuePropertyInfo

			objIntegerProperty = New IntegerValuePropertyInfo
			With objIntegerProperty
				.Name = "BillSubCustomerId"
				.ColumnName = "BILL_SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Sub-customer ids are integers from 0 to 999, default 0, so a new receipt starts
				' at sub id 0 unless one is assigned.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999
			End With
			.Add(objIntegerProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCAddress1"
				.ColumnName = "CC_ADDRESS_1"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Card Billing Address"
				.IsValueType = True
				' Marked read-only on update only, so the value can be given when the receipt is
				' inserted but not changed afterwards. Most card entries that follow carry the
				' same flag; CCReference and the four billing-description entries set no read-only
				' flag.
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 80
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCAuthorization"
				.ColumnName = "CC_AUTHORIZATION"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Authorization"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCBatch"
				.ColumnName = "CC_BATCH"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Batch"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 10
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCBillingDescription"
				.ColumnName = "CREDIT_CARD_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Billing Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The billing-description entries set MinLength 0 and short caps: 25 characters
				' here, then 35 for the city, 13 for the phone and 13 for the URL descriptions.
				.MaxLength = 25
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCCity"
				.ColumnName = "CC_CITY"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Card Billing Address City"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 40
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCCityBillingDescription"
				.ColumnName = "CREDIT_CARD_CITY_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 35
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCCountryCode"
				.ColumnName = "CC_COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Card Country"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 5
			End With
			.Add(objStringProperty)

			' A second date-info variable is declared here; it holds the same kind of object as
			' objDateProperty, and the two are used interchangeably for the remaining date
			' entries.
			Dim objDateValuePropertyInfo As DateValuePropertyInfo

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "CCExpirationDate"
				.ColumnName = "CC_EXPIRATION_DATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Expiration"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateValuePropertyInfo)

			objIntegerProperty = New IntegerValuePropertyInfo
			With objIntegerProperty
				.Name = "CCIssuerNumber"
				.ColumnName = "CC_ISSUER_NO"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Issuer Number"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The issuer number is an integer limited to 0–99 and is read-only on update like
				' the other card fields.
				.MinValue = 0
				.MaxValue = 99
			End With
			.Add(objIntegerProperty)

			Dim objBooleanProperty As BooleanValuePropertyInfo

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "CCManualAuthFlag"
				.ColumnName = "CC_MANUAL_AUTH_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Manual Auth"
				.IsValueType = True
				' The only card entry read-only on insert as well as on update; with DefaultValue
				' False, a new receipt starts with the flag off.
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			.Add(objBooleanProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCName"
				.ColumnName = "CC_NAME"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Name on Card"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 80
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCPhoneBillingDescription"
				.ColumnName = "CREDIT_CARD_PHONE_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 13
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCPostalCode"
				.ColumnName = "CC_POSTAL_CODE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Card Billing Address ZIP"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "POSTAL_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 15
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCReference"
				.ColumnName = "CC_REFERENCE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Card Number"
				.IsValueType = True
				' The card number is offered for advanced search but sets no MaxLength and no
				' read-only flag; its TypeRef is shared with PartialCCAccountNumber further down.
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CREDIT_CARD_NUMBER"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCRejectReason"
				.ColumnName = "CC_REJECT_REASON"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Reject Reason"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 40
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCSettlementNumber"
				.ColumnName = "CC_SETTLEMENT_NO"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Settlement Number"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The settlement number and the transaction id below are both limited to 12
				' characters and locked on update.
				.MaxLength = 12
			End With
			.Add(objStringProperty)

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "CCStartDate"
				.ColumnName = "CC_START_DATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Begin Date"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateValuePropertyInfo)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCState"
				.ColumnName = "CC_STATE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Card Billing Address State"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "STATE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 6
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCTransactionId"
				.ColumnName = "CC_TXN_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Txn Number"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCURLBillingDescription"
				.ColumnName = "CREDIT_CARD_URL_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "URL"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 13
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' ChangedBy and ChangedOn map to MODOPER and MODDATE; neither is required, so an
				' unmodified receipt can leave them empty.
				.MaxLength = 20
			End With
			.Add(objStringProperty)

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateValuePropertyInfo)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CheckReference"
				.ColumnName = "CHECK_REFERENCE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Check Number"
				.IsValueType = True
				' The check number is searchable and capped at 20 characters, the same cap as the
				' PO reference.
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Comments allow up to 2000 characters, by far the longest string limit in this
				' schema.
				.MaxLength = 2000
			End With
			.Add(objStringProperty)

			Dim objLongProperty As LongValuePropertyInfo

			objLongProperty = New LongValuePropertyInfo
			With objLongProperty
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' ConcurrencyId is a Long from 0 to 999999999999, the same bounds as
				' ReceiptNumber, and is neither required nor read-only.
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			.Add(objLongProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "CreditCardFlag"
				.ColumnName = "CREDIT_CARD_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Credit Card"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' CreditCardFlag defaults to False, so a new receipt is not flagged as a card
				' receipt until the flag is set.
				.DefaultValue = False
			End With
			.Add(objBooleanProperty)

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "DeferredCCAuthExpDate"
				.ColumnName = "DEFERRED_CC_AUTH_EXP_DATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Deferred Auth Exp"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateValuePropertyInfo)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Payor ID"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Same configured length source as BillMasterCustomerId. MasterCustomerId and
				' SubCustomerId are the two values the PayorCustomer relation uses to find the
				' customer record.
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Organization and organization unit are both required and limited to 8
				' characters. They feed the batch-detail lookups and the BatchDetailInfo,
				' CreditCardReqAnswers and ReceiptTypeInfo relations.
				.MaxLength = 8
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			.Add(objStringProperty)

			objLongProperty = New LongValuePropertyInfo
			With objLongProperty
				.Name = "OriginalReceiptNumber"
				.ColumnName = "ORIGINAL_RECEIPT_NO"
				.Type = GetType(Long)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Original Receipt Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' OriginalReceiptNumber shares the NUMERIC_ID type with ReceiptNumber but has no
				' key position, no range and no required flag, so it may stay empty.
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objLongProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "PartialCCAccountNumber"
				.ColumnName = "PARTIAL_CC_ACCT_NO"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Partial CC Account Number"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CREDIT_CARD_NUMBER"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "PaypalTransactionId"
				.ColumnName = "PAYPAL_TRANSACTION_ID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Paypal Transaction Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "RECEIPT_REFERENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 30
				' The only string entry in this schema with a Capitalization rule, set to upper
				' case, with MinLength 0 and a 30-character cap.
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "POReference"
				.ColumnName = "PO_REFERENCE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "PO Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			.Add(objStringProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "PostedFlag"
				.ColumnName = "POSTED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Posted"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' PostedFlag defaults to False, so a newly created receipt starts out not posted.
				.DefaultValue = False
			End With
			.Add(objBooleanProperty)

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "ReceiptDate"
				.ColumnName = "RECEIPT_DATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Date"
				.IsValueType = True
				.IsRequired = True
				' ReceiptDate is required and searchable and has no default, so it must be
				' supplied for every new receipt.
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateValuePropertyInfo)

			objLongProperty = New LongValuePropertyInfo
			With objLongProperty
				.Name = "ReceiptNumber"
				.ColumnName = "RECEIPT_NO"
				.Type = GetType(Long)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Receipt Number"
				' ReceiptNumber is the key (KeyPosition 1), auto-numbered and read-only on update.
				' It is the only entry in this schema that sets IsNumberGeneratedUpfront to True,
				' and Fill(ReceiptNumber) filters on it, as do the CreditCardReqAnswers and
				' Transactions relations.
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = True
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' Valid receipt numbers run from 0 to 999999999999, which fits within the range of
				' the Long type declared for this property.
				.MaxValue = 999999999999
			End With
			.Add(objLongProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "ReceiptReference"
				.ColumnName = "RECEIPT_REFERENCE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Reference Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 30
			End With
			.Add(objStringProperty)

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "ReceiptStatusDate"
				.ColumnName = "RECEIPT_STATUS_DATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Status Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The default is the server date taken when InitializeSchema runs, with the time
				' part dropped by .Date. Example: a schema built at 15:30 on some day gives
				' midnight of that day, and receipts using this schema get that value rather than
				' a date read at the moment each receipt is created.
				.DefaultValue = App.ServerDateTime.Date
			End With
			.Add(objDateValuePropertyInfo)

			objIntegerProperty = New IntegerValuePropertyInfo
			With objIntegerProperty
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' SubCustomerId mirrors BillSubCustomerId: integer 0–999, default 0, required and
				' searchable.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999
			End With
			.Add(objIntegerProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "TotalDeferredTax"
				.ColumnName = "TOTAL_DEFERRED_TAX"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Total Deferred Tax"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Both tax totals default to 0 and share the signed amount bounds used by the
				' deferred and deposit amounts.
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "TotalDepositTax"
				.ColumnName = "TOTAL_DEPOSIT_TAX"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Total Deposit Tax"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "Xrate"
				.ColumnName = "XRATE"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "X-Rate"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EXCHANGE_RATE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The exchange rate must lie between 0.0000001 and 1000000000, so a zero or
				' negative rate falls outside the range. It is required, as is XrateDate below.
				.MinValue = 0.0000001D
				.MaxValue = 1000000000
			End With
			.Add(objProperty)

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "XrateDate"
				.ColumnName = "XRATE_DATE"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "X-Rate Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateValuePropertyInfo)

			Dim objCodeProperty As CodePropertyInfo

			objCodeProperty = New CodePropertyInfo
			With objCodeProperty
				' The check-type code comes from an application-code lookup and is not required,
				' unlike the other three code entries.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CheckTypeCode"
				.ColumnName = "CHECK_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Check Type"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Both parameters pass literal values with the third argument False. In the
				' batch-detail lookups below, the second argument names a property of this receipt
				' and the third is True.
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FAR", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CHECK_TYPE", False))
			End With
			.Add(objCodeProperty)

			objCodeProperty = New CodePropertyInfo
			With objCodeProperty
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.BatchDetailLookup
				.LookupName = "CurrencyCodeBatchDetailLookup"
				.Name = "CurrencyCode"
				.ColumnName = "CURRENCY_CODE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Currency"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CURRENCY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The currency lookup takes Batch, OrganizationId, OrganizationUnitId and
				' ReceiptTypeCode from this receipt. The receipt-type lookup further down does not
				' take CurrencyCode, so the receipt type feeds the currency lookup but not the
				' reverse.
				.Parameters.Add(New Milerel.API.Core.CodeParameter("BATCH", "Batch", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("RECEIPT_TYPE_CODE", "ReceiptTypeCode", True))
			End With
			.Add(objCodeProperty)

			objCodeProperty = New CodePropertyInfo
			With objCodeProperty
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "ReceiptStatusCode"
				.ColumnName = "RECEIPT_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Receipt Status"
				.IsValueType = True
				.IsRequired = True
				' ReceiptStatusCode is required and searchable, with its codes drawn from an
				' application-code lookup with literal parameters.
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FAR", False))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RECEIPT_STATUS", False))
			End With
			.Add(objCodeProperty)

			objCodeProperty = New CodePropertyInfo
			With objCodeProperty
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.BatchDetailLookup
				.LookupName = "ReceiptTypeBatchDetailLookup"
				.Name = "ReceiptTypeCode"
				.ColumnName = "RECEIPT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Receipt Type"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The receipt-type lookup depends on the same batch and organization values as the
				' currency lookup, minus the receipt type itself.
				.Parameters.Add(New Milerel.API.Core.CodeParameter("BATCH", "Batch", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			.Add(objCodeProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				' From here on no entry sets ColumnName or TypeRef, so unlike the entries above
				' they are not mapped to a column of FAR_RECEIPT in this schema, and none sets a
				' range, length limit or required flag.
				.Name = "Autorenew"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Autorenew"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objBooleanProperty)

			objDateValuePropertyInfo = New DateValuePropertyInfo
			With objDateValuePropertyInfo
				.Name = "BirthDate"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Date of Birth"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateValuePropertyInfo)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "CanCreateUARAutomatically"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Create UAR Automatically"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objBooleanProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCManualAuthorizationCode"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Manual Authorization Code"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "CCReferenceDecrypted"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "CC Reference Decrypted"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				' CreateAutoAdjustment and PayorName are the only column-less entries without a
				' Caption.
				.Name = "CreateAutoAdjustment"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objBooleanProperty)

			objLongProperty = New LongValuePropertyInfo
			With objLongProperty
				.Name = "CustomerCreditCardProfileId"
				.Type = GetType(Long)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Customer Credit Card Profile Id"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objLongProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "Cvv2Number"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Security Number"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "DriversLicenseNumber"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Drivers License No"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "DriversLicenseStateCode"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "State Issued"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "EmailAddress"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Email"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "FederalTaxId"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "SSN"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "IPAddress"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "IP Address"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "IsEcheckReceipt"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Echeck Receipt"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objBooleanProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "IsPreSettled"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Is Pre-Settled"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' IsPreSettled is the only column-less entry with a DefaultValue, False; the other
				' column-less flags set no default here.
				.DefaultValue = False
			End With
			.Add(objBooleanProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "MerchantId"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Merchant Id"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "OrderNumber"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "PaymentHandler"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Payment Handler"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "PayorName"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "PersonalIdentifier"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Personal Identifier"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "PhoneNumber"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone No"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "SaveCreditCard"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Save Credit Card"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objBooleanProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "SessionID"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Session ID"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				' The transfer entries that follow are column-less amounts, names, codes, rates
				' and dates for a from side and a to side. No bounds or defaults are set on them,
				' so their ranges are not constrained by this schema.
				.Name = "XferAmountInReceiptCurrency"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Transfer Amount in Receipt Currency"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromAvailForTransferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Collected Receipt Amount Available for Transfer"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromBalanceAfterXferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Balance After Transfer"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferFromBillToName"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill Name"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromDeferredCCAmount"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "This Receipt - Deferred CC Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromDeferredCCAvailForTransferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Deferred CC Receipt Amount Available for  Transfer"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromDeferredCCTransferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Deferred CC Receipt Transfer Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromOrderBalanceAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Balance"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferFromOrderCurrencyCode"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Xfer From Order Currency Code"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromOrderXrate"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Xfer From Order Xrate"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objDateProperty = New DateValuePropertyInfo
			With objDateProperty
				.Name = "XferFromOrderXrateDate"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Xfer FromOrderXrate Date"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromOtherReceiptsAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Other Receipts - Collected Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromOtherReceiptsDeferredCCAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Other Receipts - Deferred CC Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferFromProductDesc"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "From Product Description"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromSalesAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sales Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferFromShipToName"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship Name"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromThisReceiptAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "This Receipt - Collected Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferFromTransferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Collected Receipt Transfer Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objIntegerProperty = New IntegerValuePropertyInfo
			With objIntegerProperty
				' Order line numbers for the two sides are plain integers with no range set here.
				.Name = "XferOrderLineNumberFrom"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Line Number"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objIntegerProperty)

			objIntegerProperty = New IntegerValuePropertyInfo
			With objIntegerProperty
				.Name = "XferOrderLineNumberTo"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Line Number "
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objIntegerProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferOrderNumberFrom"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferOrderNumberTo"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number To"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				' Two column-less flags, one per transfer side, with no default set.
				.Name = "XferPopulateFromOrder"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Populate From Order"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objBooleanProperty)

			objBooleanProperty = New BooleanValuePropertyInfo
			With objBooleanProperty
				.Name = "XferPopulateToOrder"
				.Type = GetType(Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Populate To Order"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objBooleanProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToBalanceAfterTransferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Balance After Transfer"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferToBillMasterCustomerId"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill Master Customer Id"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objIntegerProperty = New IntegerValuePropertyInfo
			With objIntegerProperty
				.Name = "XferToBillSubCustomerId"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill Sub Customer Id "
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objIntegerProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferToBillToName"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill Name"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToDeferredCCReceiptAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Deferred CC Receipt Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToDeferredCCTransferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Deferred CC Receipt Transfer Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToOrderBalanceAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Balance"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferToOrderCurrencyCode"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Xfer to Order Currency Code"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToOrderXrate"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Xfer to Order Xrate"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objDateProperty = New DateValuePropertyInfo
			With objDateProperty
				.Name = "XferToOrderXrateDate"
				.Type = GetType(Date)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Xfer to Order Xrate Date"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objDateProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferToProductDesc"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "To Product Description"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToReceiptAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Collected Receipt Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToSalesAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sales Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferToShipMasterCustomerId"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship Master Customer Id "
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objIntegerProperty = New IntegerValuePropertyInfo
			With objIntegerProperty
				.Name = "XferToShipSubCustomerId"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship Sub Customer Id "
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objIntegerProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferToShipToName"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship Name"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			objProperty = New DecimalValuePropertyInfo
			With objProperty
				.Name = "XferToTransferAmt"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Collected Receipt Transfer Amount"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objProperty)

			objStringProperty = New StringValuePropertyInfo
			With objStringProperty
				.Name = "XferTransferMode"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Transfer Mode"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			.Add(objStringProperty)

			Dim objListProperty As ListPropertyInfo
			' The list entries that follow describe related collections rather than columns; each
			' names its target type and collection, its occurrence limits, its relationship type,
			' and the property pairs that link a receipt to the target.
			objListProperty = New ListPropertyInfo
			With objListProperty
				.Name = "BatchDetailInfo"
				.Type = GetType(ARBatchDetail)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.Caption = "Batch Detail Info"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ARBatchDetails)
				.Relationship.MinOccurs = 0
				' BatchDetailInfo allows between 0 and 1 related batch detail, so a receipt can
				' exist without one.
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
				' Each RelationshipPair here links a receipt property to the target property of
				' the same name, and every pair in this schema uses the Copy flag. The five pairs
				' are the same values the currency lookup draws on, plus CurrencyCode itself.
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("Batch", "Batch", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ReceiptTypeCode", "ReceiptTypeCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CurrencyCode", "CurrencyCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			.Add(objListProperty)

			objListProperty = New ListPropertyInfo
			With objListProperty
				.Name = "CreditCardReqAnswers"
				.Type = GetType(Milerel.API.Generated.CreditCardInfo.CreditCardReqAnswers)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.Caption = "Credit Card Req Answers"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Type and TargetCollectionInterface both name the collection type here, as for
				' Transactions below, while the other relations give the single item type as Type.
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CreditCardInfo.CreditCardReqAnswers)
				.Relationship.MinOccurs = 0
				' MaxOccurs is 0 here and for Transactions, compared with 1 for the batch-detail,
				' payor and receipt-type relations.
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				' Card answers are matched on organization, organization unit and receipt number,
				' so they follow the receipt key rather than the customer.
				.Relationship.Add(New RelationshipPair("ReceiptNumber", "ReceiptNumber", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			.Add(objListProperty)

			objListProperty = New ListPropertyInfo
			With objListProperty
				.Name = "PayorCustomer"
				.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.Caption = "PayorCustomer"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' The payor is matched on MasterCustomerId and SubCustomerId only; the Bill-To ids
				' play no part in this relation.
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			.Add(objListProperty)

			objListProperty = New ListPropertyInfo
			With objListProperty
				.Name = "ReceiptTypeInfo"
				.Type = GetType(ARReceiptType)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.Caption = "Receipt Type Info"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ARReceiptTypes)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				' Receipt type info is matched on organization, organization unit and
				' ReceiptTypeCode, the same values the receipt-type code lookup uses.
				.Relationship.Add(New RelationshipPair("ReceiptTypeCode", "ReceiptTypeCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			.Add(objListProperty)

			objListProperty = New ListPropertyInfo
			With objListProperty
				.Name = "Transactions"
				.Type = GetType(ARTransactions)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(ARTransactions)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				' Transactions is the only relation marked Cascading rather than Prerequisite, and
				' it links on ReceiptNumber alone.
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
				.Relationship.Add(New RelationshipPair("ReceiptNumber", "ReceiptNumber", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			.Add(objListProperty)

			' The schema joins Schemas only after all entries are in place, so nothing reading
			' Schemas sees a partly built receipt description.
			Me.Schemas.Add(objSchema)
		End With

		_logger.Debug("Exiting InitializeSchema")
	End Sub

	''' <summary>
	''' Shared, so callers can get ARReceipt property descriptors without an instance, for example
	''' for binding.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Resolves the item type the same way InitializeClass does, through
        ' App.GetAPITypeForInterface on ARReceipt.
        Dim type As System.Type = App.GetAPITypeForInterface(GetType(ARReceipt))
        ' Looks for a public Shared PropertyDescriptors method on that type, including one
        ' inherited from a base class, because the flags combine Static, Public and
        ' FlattenHierarchy.
        Dim info As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.[Static] Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If info Is Nothing Then
            ' Without such a method, the descriptors come from TypeDescriptor.GetProperties on the
            ' resolved type.
            Return System.ComponentModel.TypeDescriptor.GetProperties(type)
        Else
            ' Otherwise the method is invoked with no target and no arguments, as a Shared
            ' parameterless method, and its result is cast to PropertyDescriptorCollection; a
            ' result of another type raises InvalidCastException.
            Return CType(info.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
    ''' <summary>
    ''' Creates a new AR Receipt.
    ''' </summary>
    ''' <param name="OrderNumber"></param>
    ''' <param name="ReceiptType"></param>
    ''' <returns></returns>
    ''' <remarks>Not Implemented Error</remarks>
    Public Overridable Function CreateNewReceipt(OrderNumber As String, ReceiptType As String) As ARReceipt
        ' Always throws NotImplementedException, so any working receipt creation from an order
        ' number must come from an override of this Overridable member.
        Throw New System.NotImplementedException(" CreateNewReceipt is not implemeted in the generated layer.  Please use the base layer method.")
    End Function

    ''' <summary>
    ''' Creates a new AR Receipt for an existing AR customer.
    ''' </summary>
    ''' <param name="BillMasterCustomerId"></param>
    ''' <param name="BillSubCustomerId"></param>
    ''' <param name="ReceiptType"></param>
    ''' <returns></returns>
    ''' <remarks>Not Implemented Error</remarks>
    Public Overridable Function CreateNewReceipt(ByVal BillMasterCustomerId As String, ByVal BillSubCustomerId As Integer, ByVal ReceiptType As String) As ARReceipt
        ' Always throws NotImplementedException, like the order-number overload, so receipt
        ' creation for a bill-to customer likewise depends on an override.
        Throw New System.NotImplementedException(" CreateNewReceipt is not implemeted in the generated layer.  Please use the base layer method.")
    End Function
End Class

End Namespace
