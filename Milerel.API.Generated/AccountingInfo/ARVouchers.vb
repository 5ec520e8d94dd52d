' Holds a typed collection of AR voucher business objects on top of BusinessObjectCollection and
' describes how each voucher property maps to a column of the FAR_VOUCHER table. InitializeClass
' sets the collection name, namespace and list/item type fields, and InitializeSchema later reads
' _List from those fields when no schema name is passed in. The indexer, Find, FindAll, the Expand
' overloads, Add and Remove hand their work to the base collection and cast the results to
' ARVoucher or ARVouchers. Find and FindAll search the result of Expand() rather than the
' collection itself. Fill(VoucherNumber) replaces the current filter before loading. The
' refund-creation method always throws.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.API.Core.CCProcessingInterface

Namespace AccountingInfo
'-----------------------------------------------------------------------------
'   Class: ARVouchers
'
'''<summary>
'''Collection Class
'''</summary> 
'-----------------------------------------------------------------------------
<System.ComponentModel.Description("ARVouchers")> _
<Serializable(), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> Public Class ARVouchers
	Inherits Milerel.API.Core.BusinessObjectCollection

  ''' <summary>
  ''' One shared logger per class, used by every instance; most public members log their entry under
  ''' the instance's BusinessContext.
  ''' </summary>
  Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' Parameterless constructor; all setup is left to the base class.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Creates the collection for a given user, organization and organization unit by passing all
	''' three straight to the base constructor.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Creates the collection as a named child of ParentObject. InitializeClass keeps a non-empty
	''' name given this way.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor with the standard .NET signature; all restoring is done by the
	''' base constructor.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Fills in the identity and type information the base collection and InitializeSchema read.
	''' </summary>
	Protected Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")
		' The default name is applied only when Name is empty, so a name supplied through the
		' constructor is kept.
		If Me.Name.Length = 0 Then
			Me.Name = "ARVouchers"
		End If
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AccountingInfo
		' _List and _Item hold the declared collection and item types. _ListType and _ItemType
		' hold whatever types [Global].App maps them to, and PropertyDescriptors resolves the item
		' type the same way.
		_List = GetType(ARVouchers)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(ARVoucher)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
    _logger.Debug("Exiting InitializeClass()")
	End Sub

  ''' <summary>
  ''' Typed indexer that returns Nothing instead of throwing for an out-of-range index. With Count =
  ''' 3, indexes 0 to 2 return an item, while 3 or -1 return Nothing.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ARVoucher
    Get
      If nIndex >= 0 And nIndex < Count Then
        ' The cast throws InvalidCastException if the base holds an item that is not an ARVoucher.
        Return CType(MyBase.Item(nIndex), ARVoucher)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Returns the first voucher accepted by Match, or Nothing when none is. A null predicate is
  ''' rejected before any expansion or logging of results.
  ''' </summary>
  Public Overloads Function Find(ByVal Match As Predicate(Of ARVoucher)) As ARVoucher
    _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ARVoucher))")
    If Match Is Nothing Then
      Throw New ArgumentNullException("Match")
    End If
    ' The search runs over the collection returned by Expand(), not over Me directly. Each element
    ' is cast to ARVoucher before Match sees it, and FirstOrDefault yields Nothing when no element
    ' matches.
    Return Expand().Select(Of ARVoucher)(Function(obj) CType(obj, ARVoucher)).Where(Function(obj) Match(obj)).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Returns every voucher accepted by Match as a new List(Of ARVoucher). The list is empty, never
  ''' Nothing, when nothing matches, and a null predicate throws ArgumentNullException.
  ''' </summary>
  Public Overloads Function FindAll(ByVal Match As Predicate(Of ARVoucher)) As List(Of ARVoucher)
    _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ARVoucher))")
    If Match Is Nothing Then
      Throw New ArgumentNullException("Match")
    End If
    ' Uses the same Expand-then-cast pipeline as Find, but materializes all matches with ToList,
    ' so later changes to the collection do not alter the returned list.
    Return Expand().Select(Of ARVoucher)(Function(obj) CType(obj, ARVoucher)).Where(Function(obj) Match(obj)).ToList()
  End Function

  ''' <summary>
  ''' Typed wrapper over the base Expand. The cast to ARVouchers fails if the base returns a
  ''' collection of another type.
  ''' </summary>
  Public Overloads Function Expand() As ARVouchers
    _logger.Debug(BusinessContext, "Executing Expand()")
    Return CType(MyBase.Expand(), ARVouchers)
  End Function

  ''' <summary>
  ''' Same as Expand() but passes newFilter to the base and casts the result to ARVouchers.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter) As ARVouchers
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
    Return CType(MyBase.Expand(newFilter), ARVouchers)
  End Function

  ''' <summary>
  ''' Passes both newFilter and the append flag through unchanged; how append is applied is decided
  ''' by the base Expand.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARVouchers
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return CType(MyBase.Expand(newFilter, append), ARVouchers)
  End Function

  ''' <summary>
  ''' Loads the vouchers with one voucher number. Filter.Reset first clears any earlier conditions,
  ''' so only this number is used. The number is converted with CStr, so 1042 becomes the filter
  ''' value "1042". The filter stays set after the call.
  ''' </summary>
  Public Overridable Overloads Sub Fill(ByVal VoucherNumber As Long)
    _logger.Debug(BusinessContext, "Executing Fill(ByVal VoucherNumber As Long)")
    Filter.Reset()
    ' The filter name must match the Name of the key property declared in InitializeSchema.
    Filter.Add("VoucherNumber", CStr(VoucherNumber))
    Fill()
  End Sub

  ''' <summary>
  ''' Adds an existing voucher and returns Count - 1, the index of the last item. For example, it
  ''' returns 4 after adding to a collection that held 4 items; that equals the new item's index
  ''' when the base Add appends at the end.
  ''' </summary>
  Public Overridable Overloads Function Add(ByVal Item As AccountingInfo.ARVoucher) As Integer
    _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARVoucher)")
    MyBase.Add(Item)
    Return Me.Count - 1
  End Function

  ''' <summary>
  ''' Asks the base to create and add a new item, then casts it to ARVoucher. The cast throws if the
  ''' base creates any other type.
  ''' </summary>
  Public Overridable Overloads Function Add() As Milerel.API.Generated.AccountingInfo.ARVoucher
    _logger.Debug(BusinessContext, "Executing Add()")
    Return CType(MyBase.Add(), ARVoucher)
  End Function

  ''' <summary>
  ''' Typed wrapper that passes the voucher to the base Remove.
  ''' </summary>
  Public Overridable Overloads Sub Remove(ByVal Item As AccountingInfo.ARVoucher)
    _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARVoucher)")
    MyBase.Remove(Item)
  End Sub

  ''' <summary>
  ''' Builds the single Schema for this collection: table-level settings, one property-info object
  ''' per voucher property, and the Transactions relationship. It then registers the schema in
  ''' Me.Schemas.
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")
    Dim oSchema As New Milerel.API.Core.Schema
    ' An empty or Nothing strFullName falls back to _List.FullName. That fallback needs
    ' InitializeClass to have set _List, or it raises NullReferenceException.
    If Not String.IsNullOrEmpty(strFullName) Then
      oSchema.Name = strFullName
    Else
      oSchema.Name = _List.FullName
    End If
    If Not String.IsNullOrEmpty(strItemCaption) Then
      oSchema.ItemCaption = strItemCaption
    Else
      oSchema.ItemCaption = "AR Voucher"
    End If
    ' Every property below that has a ColumnName maps to a column of this table.
    oSchema.TableName = "FAR_VOUCHER"
    oSchema.UsePrimarySearchGroup = True
    oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
    '
    'VoucherNumber
    Dim oDatabaseKeyPropertyInfo As Milerel.API.Core.LongValuePropertyInfo
    '
    'AddedBy
    Dim oAuditPropertyInfo As Milerel.API.Core.StringValuePropertyInfo
    '
    'AddedOn
    Dim oAuditPropertyInfo1 As Milerel.API.Core.DateValuePropertyInfo
    '
    'APTransactionNumber
    Dim oValuePropertyInfo5 As Milerel.API.Core.LongValuePropertyInfo
    '
    'CCAuthorization
    Dim oValuePropertyInfo6 As Milerel.API.Core.StringValuePropertyInfo
    '
    'CCSettlementNumber
    Dim oValuePropertyInfo7 As Milerel.API.Core.StringValuePropertyInfo
    '
    'ChangedBy
    Dim oAuditPropertyInfo2 As Milerel.API.Core.StringValuePropertyInfo
    '
    'ChangedOn
    Dim oAuditPropertyInfo3 As Milerel.API.Core.DateValuePropertyInfo
    '
    'CheckDate
    Dim oValuePropertyInfo8 As Milerel.API.Core.DateValuePropertyInfo
    '
    'CheckNumber
    Dim oValuePropertyInfo9 As Milerel.API.Core.StringValuePropertyInfo
    '
    'Comments
    Dim oValuePropertyInfo10 As Milerel.API.Core.StringValuePropertyInfo
    '
    'ConcurrencyId
    Dim oConcurrencyIdPropertyInfo As Milerel.API.Core.LongValuePropertyInfo
    '
    'CreditCardFlag
    Dim oValuePropertyInfo11 As Milerel.API.Core.BooleanValuePropertyInfo
    '
    'CurrencyCode
    Dim oValuePropertyInfo12 As Milerel.API.Core.StringValuePropertyInfo
    '
    'CustomerAddressId
    Dim oValuePropertyInfo13 As Milerel.API.Core.LongValuePropertyInfo
    '
    'ExchangeRate
    Dim oValuePropertyInfo14 As Milerel.API.Core.DecimalValuePropertyInfo
    '
    'ExchangeRateDate
    Dim oValuePropertyInfo15 As Milerel.API.Core.DateValuePropertyInfo
    '
    'MasterCustomerId
    Dim oValuePropertyInfo16 As Milerel.API.Core.StringValuePropertyInfo
    '
    'OrganizationId
    Dim oValuePropertyInfo17 As Milerel.API.Core.StringValuePropertyInfo
    '
    'OrganizationUnitId
    Dim oValuePropertyInfo18 As Milerel.API.Core.StringValuePropertyInfo
    '
    'PrintDate
    Dim oValuePropertyInfo19 As Milerel.API.Core.DateValuePropertyInfo
    '
    'RefundAmount
    Dim oValuePropertyInfo20 As Milerel.API.Core.DecimalValuePropertyInfo
    '
    'SubCustomerId
    Dim oValuePropertyInfo21 As Milerel.API.Core.IntegerValuePropertyInfo
    '
    'TransactionDate
    Dim oValuePropertyInfo22 As Milerel.API.Core.DateValuePropertyInfo
    '
    'ActualRefundAmount
    Dim oValuePropertyInfo As Milerel.API.Core.DecimalValuePropertyInfo
    ' Each property follows the same pattern: create the typed info object, set its name, column,
    ' CLR type, caption and constraints in a With block, then add it to the schema.
    oValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo
    With oValuePropertyInfo
      .Name = "ActualRefundAmount"
      .ColumnName = "ACTUAL_REFUND_AMOUNT"
      .Type = GetType(System.Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Refund Amount"
      .IsValueType = True
      ' Required and read-only on update, with the same caption "Refund Amount" that RefundAmount
      ' uses.
      .IsRequired = True
      .IsReadOnly.OnUpdate = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' The range 0 to 9999999999999.99 allows thirteen integer digits and two decimal places, and
      ' no negative amounts.
      .MinValue = 0
      .MaxValue = 9999999999999.99D
    End With
    oSchema.Add(oValuePropertyInfo)
    '
    'AddedBy
    oAuditPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
    ' Audit field for the adding user, required and limited to 20 characters like ChangedBy.
    With oAuditPropertyInfo
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "AddedBy"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    oSchema.Add(oAuditPropertyInfo)
    '
    'AddedOn
    oAuditPropertyInfo1 = New Milerel.API.Core.DateValuePropertyInfo
    ' AddedOn has no IsRequired or range setting, unlike AddedBy.
    With oAuditPropertyInfo1
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "AddedOn"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oAuditPropertyInfo1)
    '
    'APTransactionNumber
    oValuePropertyInfo5 = New Milerel.API.Core.LongValuePropertyInfo
    With oValuePropertyInfo5
      .Name = "APTransactionNumber"
      .ColumnName = "AP_TXN_NO"
      .Type = GetType(System.Int64)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "AP Transaction Number"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Defaults to 0 and is limited to 0 through 999999999999, the same twelve-digit range used
      ' by the other NUMERIC_ID properties.
      .DefaultValue = 0
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    oSchema.Add(oValuePropertyInfo5)
    '
    'CCAuthorization
    oValuePropertyInfo6 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo6
      .Name = "CCAuthorization"
      .ColumnName = "CC_AUTHORIZATION"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "CC Authorization"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "varchar"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' CCAuthorization allows 20 characters, while CCSettlementNumber below allows only 12.
      .MaxLength = 20
    End With
    oSchema.Add(oValuePropertyInfo6)
    '
    'CCSettlementNumber
    oValuePropertyInfo7 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo7
      .Name = "CCSettlementNumber"
      .ColumnName = "CC_SETTLEMENT_NO"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Settlement Number"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "varchar"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 12
    End With
    oSchema.Add(oValuePropertyInfo7)
    '
    'ChangedBy
    oAuditPropertyInfo2 = New Milerel.API.Core.StringValuePropertyInfo
    With oAuditPropertyInfo2
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "ChangedBy"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    oSchema.Add(oAuditPropertyInfo2)
    '
    'ChangedOn
    oAuditPropertyInfo3 = New Milerel.API.Core.DateValuePropertyInfo
    With oAuditPropertyInfo3
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "ChangedOn"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oAuditPropertyInfo3)
    '
    'CheckDate
    oValuePropertyInfo8 = New Milerel.API.Core.DateValuePropertyInfo
    With oValuePropertyInfo8
      .Name = "CheckDate"
      .ColumnName = "CHECK_DATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Check Date"
      .IsValueType = True
      ' CheckDate, CheckNumber, PrintDate, RefundAmount and VoucherStatusCode are the properties
      ' marked for advanced search.
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oValuePropertyInfo8)
    '
    'CheckNumber
    oValuePropertyInfo9 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo9
      .Name = "CheckNumber"
      .ColumnName = "CHECK_NO"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Check Number"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "varchar"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    oSchema.Add(oValuePropertyInfo9)
    '
    'Comments
    oValuePropertyInfo10 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo10
      .Name = "Comments"
      .ColumnName = "COMMENTS"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Comments"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "COMMENTS_LONG"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Comments allows up to 2000 characters, the longest limit in this schema.
      .MaxLength = 2000
    End With
    oSchema.Add(oValuePropertyInfo10)
    '
    'ConcurrencyId
    oConcurrencyIdPropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
    ' Concurrency column with the same 0 to 999999999999 range as the numeric ids.
    With oConcurrencyIdPropertyInfo
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(System.Int64)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Concurrency Id"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    oSchema.Add(oConcurrencyIdPropertyInfo)
    '
    'CreditCardFlag
    oValuePropertyInfo11 = New Milerel.API.Core.BooleanValuePropertyInfo
    With oValuePropertyInfo11
      .Name = "CreditCardFlag"
      .ColumnName = "CREDIT_CARD_FLAG"
      .Type = GetType(System.Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Paid by Credit Card"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "YES_NO"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Defaults to False, so a new voucher is not flagged as a credit card payment unless set.
      .DefaultValue = False
    End With
    oSchema.Add(oValuePropertyInfo11)
    '
    'CurrencyCode
    oValuePropertyInfo12 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo12
      .Name = "CurrencyCode"
      .ColumnName = "CURRENCY_CODE"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Currency"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oValuePropertyInfo12)
    '
    'CustomerAddressId
    oValuePropertyInfo13 = New Milerel.API.Core.LongValuePropertyInfo
    With oValuePropertyInfo13
      .Name = "CustomerAddressId"
      .ColumnName = "CUS_ADDRESS_ID"
      .Type = GetType(System.Int64)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Customer Address Id"
      .IsValueType = True
      ' CustomerAddressId is the only property given a PropertySequenceNumber.
      .PropertySequenceNumber = 1
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    oSchema.Add(oValuePropertyInfo13)
    '
    'ExchangeRate
    oValuePropertyInfo14 = New Milerel.API.Core.DecimalValuePropertyInfo
    With oValuePropertyInfo14
      .Name = "ExchangeRate"
      .ColumnName = "XRATE"
      .Type = GetType(System.Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "X-Rate"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Required, with a default of 1 so a new voucher always carries a rate value.
      .DefaultValue = 1
    End With
    oSchema.Add(oValuePropertyInfo14)
    '
    'ExchangeRateDate
    oValuePropertyInfo15 = New Milerel.API.Core.DateValuePropertyInfo
    With oValuePropertyInfo15
      .Name = "ExchangeRateDate"
      .ColumnName = "XRATE_DATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "X-Rate Date"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oValuePropertyInfo15)
    '
    'MasterCustomerId
    oValuePropertyInfo16 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo16
      .Name = "MasterCustomerId"
      .ColumnName = "MASTER_CUSTOMER_ID"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Master Customer Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CUSTOMER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' MinLength 0 together with IsRequired leaves the emptiness rule to the required check.
      .MinLength = 0
      ' The maximum length is read from the cached application parameter CUS / CUSTOMER_ID_LENGTH
      ' each time the schema is built, using a new BusinessContext rather than this collection's.
      ' The CType to Integer throws if that parameter value is not numeric.
      .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
    End With
    oSchema.Add(oValuePropertyInfo16)
    '
    'OrganizationId
    oValuePropertyInfo17 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo17
      .Name = "OrganizationId"
      .ColumnName = "ORG_ID"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Organization Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "ORG"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Organization and organization unit ids are both required and capped at 8 characters.
      .MaxLength = 8
    End With
    oSchema.Add(oValuePropertyInfo17)
    '
    'OrganizationUnitId
    oValuePropertyInfo18 = New Milerel.API.Core.StringValuePropertyInfo
    With oValuePropertyInfo18
      .Name = "OrganizationUnitId"
      .ColumnName = "ORG_UNIT_ID"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Organization Unit Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "ORG"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 8
    End With
    oSchema.Add(oValuePropertyInfo18)
    '
    'PrintDate
    oValuePropertyInfo19 = New Milerel.API.Core.DateValuePropertyInfo
    With oValuePropertyInfo19
      .Name = "PrintDate"
      .ColumnName = "PRINT_DATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Print Date"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oValuePropertyInfo19)
    '
    'RefundAmount
    oValuePropertyInfo20 = New Milerel.API.Core.DecimalValuePropertyInfo
    With oValuePropertyInfo20
      .Name = "RefundAmount"
      .ColumnName = "REFUND_AMOUNT"
      .Type = GetType(System.Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Refund Amount"
      .IsValueType = True
      .IsRequired = True
      ' Like ActualRefundAmount, this is required, read-only on update, and limited to 0 through
      ' 9999999999999.99.
      .IsReadOnly.OnUpdate = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 9999999999999.99D
    End With
    oSchema.Add(oValuePropertyInfo20)
    '
    'SubCustomerId
    oValuePropertyInfo21 = New Milerel.API.Core.IntegerValuePropertyInfo
    With oValuePropertyInfo21
      .Name = "SubCustomerId"
      .ColumnName = "SUB_CUSTOMER_ID"
      .Type = GetType(System.Int32)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Sub Customer Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "SUB_SEQUENCE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Defaults to 0 and is limited to 0 through 999.
      .DefaultValue = 0
      .MinValue = 0
      .MaxValue = 999
    End With
    oSchema.Add(oValuePropertyInfo21)
    '
    'TransactionDate
    oValuePropertyInfo22 = New Milerel.API.Core.DateValuePropertyInfo
    With oValuePropertyInfo22
      .Name = "TransactionDate"
      .ColumnName = "TXN_DATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Transaction Date"
      .IsValueType = True
      .IsRequired = True
      ' TransactionDate is required and read-only on update.
      .IsReadOnly.OnUpdate = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oValuePropertyInfo22)
    '
    'VoucherNumber
    oDatabaseKeyPropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
    ' VoucherNumber is the key: it has KeyPosition 1 and is auto-numbered. It is the only property
    ' with IsNumberGeneratedUpfront set to True. Fill(VoucherNumber) and the Transactions
    ' relationship both refer to it by this name.
    With oDatabaseKeyPropertyInfo
      .Name = "VoucherNumber"
      .ColumnName = "VOUCHER_NO"
      .Type = GetType(System.Int64)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Voucher Number"
      .IsAutoNumbered = True
      .IsValueType = True
      .IsRequired = True
      .IsReadOnly.OnUpdate = True
      .KeyPosition = 1
      .IsNumberGeneratedUpfront = True
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    oSchema.Add(oDatabaseKeyPropertyInfo)
    '
    'AddressTypeCode
    Dim oValuePropertyInfo2x As Milerel.API.Core.CodePropertyInfo
    ' Code property resolved through the AppCodeLookup lookup node, with Subsystem CUS and Type
    ' ADDRESS_TYPE as its parameters. Unlike VoucherStatusCode, it is not required.
    oValuePropertyInfo2x = New Milerel.API.Core.CodePropertyInfo
    With oValuePropertyInfo2x
      .LookupType = LookupEnums.LookupConfigType.LookupNode
      .LookupName = "AppCodeLookup"
      .Name = "AddressTypeCode"
      .ColumnName = "ADDRESS_TYPE_CODE"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Address Type Code"
      .IsValueType = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
      .Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
    End With
    oSchema.Add(oValuePropertyInfo2x)
    '
    'VoucherStatusCode
    Dim oValuePropertyInfo4x As Milerel.API.Core.CodePropertyInfo
    ' Required, searchable code property using the same lookup with Subsystem FAR and Type
    ' VOUCHER_STATUS.
    oValuePropertyInfo4x = New Milerel.API.Core.CodePropertyInfo
    With oValuePropertyInfo4x
      .LookupType = LookupEnums.LookupConfigType.LookupNode
      .LookupName = "AppCodeLookup"
      .Name = "VoucherStatusCode"
      .ColumnName = "VOUCHER_STATUS_CODE"
      .Type = GetType(System.String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Voucher Status Code"
      .IsValueType = True
      .IsRequired = True
      .IsAvailableforAdvancedSearch = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
      .Parameters.Add(New CodeParameter("Type", "VOUCHER_STATUS", False))
    End With
    oSchema.Add(oValuePropertyInfo4x)
    '
    'PayByCheck
    Dim oValuePropertyInfo23 As Milerel.API.Core.BooleanValuePropertyInfo
    oValuePropertyInfo23 = New Milerel.API.Core.BooleanValuePropertyInfo
    ' PayByCheck sets no ColumnName, unlike the table-backed properties above, so this schema maps
    ' it to no FAR_VOUCHER column.
    With oValuePropertyInfo23
      .Name = "PayByCheck"
      .Type = GetType(System.Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Is Refund by Check"
      .IsValueType = True
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oValuePropertyInfo23)
    '
    'PreSettled
    Dim oValuePropertyInfo24 As Milerel.API.Core.BooleanValuePropertyInfo
    oValuePropertyInfo24 = New Milerel.API.Core.BooleanValuePropertyInfo
    ' PreSettled also has no ColumnName and is declared the same way as PayByCheck.
    With oValuePropertyInfo24
      .Name = "PreSettled"
      .Type = GetType(System.Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Is Credit Card refund pre settled"
      .IsValueType = True
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oSchema.Add(oValuePropertyInfo24)
    '
    'Transactions
    Dim oRelationshipPropertyInfo As Milerel.API.Core.ListPropertyInfo
    ' Declares Transactions as a child list of ARTransactions. The relationship is cascading and
    ' has MinOccurs and MaxOccurs both set to 0.
    oRelationshipPropertyInfo = New Milerel.API.Core.ListPropertyInfo
    With oRelationshipPropertyInfo
      .Name = "Transactions"
      .Type = GetType(ARTransactions)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
      .Caption = "Transactions"
      .IsValueType = False
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      With .Relationship
        .TargetCollectionInterface = GetType(ARTransactions)
        .MinOccurs = 0
        .MaxOccurs = 0
        .RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
        ' Links the two sides by VoucherNumber on each, with the Copy propagation flag for the
        ' voucher number.
        .Add(New RelationshipPair("VoucherNumber", "VoucherNumber", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
      End With
    End With
    oSchema.Add(oRelationshipPropertyInfo)
    ' The schema is registered only after all properties and the relationship have been added.
    Me.Schemas.Add(oSchema)
    _logger.Debug("Exiting InitializeSchema")
  End Sub

#Region "Non Public Functions"

  ''' <summary>
  ''' Resolves the mapped item type, then looks for a public static PropertyDescriptors method on
  ''' it, including inherited ones through FlattenHierarchy. If found, the method is invoked with no
  ''' target and no arguments. Otherwise the descriptors come from TypeDescriptor.GetProperties on
  ''' that type.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim oType As Type
    oType = [Global].App.GetAPITypeForInterface(GetType(ARVoucher))
    Dim oMethodInfo As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
    If Not oMethodInfo Is Nothing Then
      ' Invoke receives Nothing as the target because the lookup asked only for static methods.
      Return CType(oMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    Else
      Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
    End If
  End Function

  ''' <summary>
  ''' Always throws NotImplementedException, whatever arguments are passed. The message directs
  ''' callers to the base layer method, so no refund vouchers are created here.
  ''' </summary>
  Public Overridable Overloads Function CreateRefundForSingleReceiptAndMultipleOrderLines(ByVal ReceiptNumber As Long, ByVal OrderNumber As String, ByVal OrderLineNumber() As Integer, ByVal OrderLineAmount() As Decimal, ByVal IsCheckRefund As Boolean, ByVal IsPreSetteled As Boolean, ByVal CreditCardInfo As CreditCard, ByVal orderMaster As OrderInfo.OrderMaster, ByVal voucherAmount As Decimal, ByVal baseVoucherAmount As Decimal) As ARVouchers
    Throw New System.NotImplementedException(" CreateRefundForSingleReceiptAndMultipleOrderLines is not implemeted in the generated layer.  Please use the base layer method.")
  End Function

#End Region


End Class

End Namespace
