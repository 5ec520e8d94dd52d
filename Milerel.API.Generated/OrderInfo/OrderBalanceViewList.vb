' Provides a typed collection of OrderBalanceView items over the ORDER_BALANCE_VW database view,
' built on BusinessObjectCollection. InitializeClass records the list and item types and their API
' implementation types. InitializeSchema then builds a Schema that maps each view column to a
' named property with its type, caption, bounds, required flag and key position. When no schema
' name is passed, that name comes from _List, so the class setup has to have run first. Callers
' load rows with the six-argument Fill, which turns key values into filter criteria, then read
' them through the typed indexer, Find, FindAll or the Expand overloads, which cast base results
' to the OrderBalanceView types.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

  ''' <summary>
  ''' Serializable goes with the SerializationInfo constructor below, and Bindable and ListBindable
  ''' mark the list for data binding. The typed members wrap BusinessObjectCollection members and
  ''' cast what the base returns. A base call that yields an object of another type therefore fails
  ''' with InvalidCastException at the cast, not later in caller code.
  ''' </summary>
  <System.Serializable(), _
	 System.ComponentModel.Description("OrderBalanceViewList"), _
	 System.ComponentModel.Bindable(True), _
	 System.ComponentModel.ListBindable(True)> _
  Public Class OrderBalanceViewList
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' Shared by every instance of the list. Find, FindAll, Expand, Fill, Add and Remove log with
    ''' Me.BusinessContext as the first argument. InitializeClass and InitializeSchema log without a
    ''' context. The indexer and PropertyDescriptors do not log at all.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' None of the constructors calls InitializeClass or InitializeSchema directly; each passes its
    ''' arguments unchanged to the matching base constructor.
    ''' </summary>
    Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization-unit identifiers straight to the base
    ''' constructor without checking them.
    ''' </summary>
    Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.new(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Takes a name and a parent business object. InitializeClass keeps a non-empty Name given here
    ''' and only substitutes its default when Name is empty.
    ''' </summary>
    Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
      MyBase.new(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Constructor with the SerializationInfo and StreamingContext signature used during
    ''' deserialization; all state restoration is left to the base constructor.
    ''' </summary>
    Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Records the declared list and item types and resolves each to an API implementation type
    ''' through App.GetAPITypeForInterface. InitializeSchema reads _List.FullName when it gets no
    ''' name, so this method must have set _List before the schema is built.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      ' An empty Name becomes the class name. A Name that is already set is kept, for example one
      ' from the (Name, ParentObject) constructor. Name must not be Nothing here, because Length
      ' is read from it directly.
      If Name.Length = 0 Then Name = "OrderBalanceViewList"

      MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
      ' _List keeps the declared type and _ListType the type App.GetAPITypeForInterface returns
      ' for it. The item type below gets the same pairing.
      _List = GetType(OrderBalanceViewList)
      _ListType = App.GetAPITypeForInterface(_List)

      ' PropertyDescriptors resolves OrderBalanceView through App.GetAPITypeForInterface in the
      ' same way, so the descriptors it returns belong to the same implementation type as
      ' _ItemType.
      _Item = GetType(OrderBalanceView)
      _ItemType = App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Typed default indexer that returns Nothing rather than throwing for an index outside 0 to
    ''' Count - 1. With Count = 3, indexes 0, 1 and 2 return items, while -1 or 3 return Nothing, so
    ''' callers must test the result before using it.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.OrderInfo.OrderBalanceView
      Get
        ' And evaluates both comparisons, unlike AndAlso. Both are plain integer tests, so the
        ' outcome matches a short-circuit check.
        If nIndex >= 0 And nIndex < Count Then
          ' CType raises InvalidCastException if the base holds an element at this index that is
          ' not an OrderBalanceView.
          Return CType(MyBase.Item(nIndex), Milerel.API.Generated.OrderInfo.OrderBalanceView)
        End If
        Return Nothing
      End Get
    End Property

    ''' <summary>
    ''' Returns the first element, in the order of the list Expand() returns, for which Match gives
    ''' True. Returns Nothing when no element matches or the list is empty. The search runs over
    ''' Expand()'s result rather than over Me directly.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of Milerel.API.Generated.OrderInfo.OrderBalanceView)) As Milerel.API.Generated.OrderInfo.OrderBalanceView
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderBalanceView))")
      ' A Nothing predicate is rejected with ArgumentNullException naming Match before Expand() is
      ' called.
      If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
      Dim list As OrderBalanceViewList = Expand()
      ' Each element is cast to OrderBalanceView before Match sees it, and the LINQ chain is lazy.
      ' With elements A, B and C where B and C both match, FirstOrDefault returns B and Match is
      ' never called for C.
      Return list.Select(Function(obj) CType(obj, OrderBalanceView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Uses the same argument check and Expand() source as Find but collects every match into a new
    ''' List(Of OrderBalanceView). When nothing matches the result is an empty list, never Nothing.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of Milerel.API.Generated.OrderInfo.OrderBalanceView)) As System.Collections.Generic.List(Of Milerel.API.Generated.OrderInfo.OrderBalanceView)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderBalanceView))")
      If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
      Dim list As OrderBalanceViewList = Expand()
      ' ToList runs the whole sequence, so Match is called once per element. The returned List is
      ' separate from this collection: adding to it or removing from it does not change the
      ' collection.
      Return list.Select(Function(obj) CType(obj, OrderBalanceView)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Shadows the base Expand only to add logging and cast the result to this list type. Find and
    ''' FindAll both depend on this overload for their source elements.
    ''' </summary>
    Public Shadows Function Expand() As Milerel.API.Generated.OrderInfo.OrderBalanceViewList
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
      Return CType(MyBase.Expand(), Milerel.API.Generated.OrderInfo.OrderBalanceViewList)
    End Function

    ''' <summary>
    ''' Forwards newFilter unchanged to the base Expand and casts the returned list.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Milerel.API.Generated.OrderInfo.OrderBalanceViewList
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
      Return CType(MyBase.Expand(newFilter), Milerel.API.Generated.OrderInfo.OrderBalanceViewList)
    End Function

    ''' <summary>
    ''' append is passed through untouched; how new rows combine with existing ones is decided by
    ''' the base Expand, not here.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As Milerel.API.Generated.OrderInfo.OrderBalanceViewList
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return CType(MyBase.Expand(newFilter, append), Milerel.API.Generated.OrderInfo.OrderBalanceViewList)
    End Function

    ''' <summary>
    ''' Filters on the six properties that carry KeyPosition 1 to 6 in InitializeSchema, in that
    ''' same key order, then runs the parameterless Fill. The strings passed to Filter.Add match the
    ''' schema Name values rather than their ColumnName values, for example OrderLineNumber rather
    ''' than ORDER_LINE_NO. A property rename in InitializeSchema therefore needs the same rename
    ''' here.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As System.String, ByVal OrganizationUnitId As System.String, ByVal OrderNumber As System.String, ByVal OrderLineNumber As System.Int32, ByVal ShipMasterCustomerId As System.String, ByVal ShipSubCustomerId As System.Int32)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal OrderNumber As String,ByVal OrderLineNumber As Integer,ByVal ShipMasterCustomerId As String,ByVal ShipSubCustomerId As Integer)")
      ' Reset runs before the Add calls, so the Filter holds only the six criteria added below
      ' when Fill() runs, with nothing carried over from an earlier call.
      Filter.Reset()
      Filter.Add("OrganizationId", OrganizationId)
      Filter.Add("OrganizationUnitId", OrganizationUnitId)
      Filter.Add("OrderNumber", OrderNumber)
      ' OrderLineNumber and ShipSubCustomerId are passed as Int32, matching their
      ' IntegerValuePropertyInfo definitions; the other four criteria are strings.
      Filter.Add("OrderLineNumber", OrderLineNumber)
      Filter.Add("ShipMasterCustomerId", ShipMasterCustomerId)
      Filter.Add("ShipSubCustomerId", ShipSubCustomerId)
      ' This class declares no parameterless Fill, so this call resolves to the base Fill, with no
      ' recursion, and loads using the Filter just built.
      Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 read after the base Add, which is the last index. With 2 items before the
    ''' call, Count becomes 3 and the method returns 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As Milerel.API.Generated.OrderInfo.OrderBalanceView) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderBalanceView)")
      MyBase.Add(Item)
      Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Calls the parameterless base Add and casts its result. If the base returns an element of
    ''' another type, InvalidCastException is raised here.
    ''' </summary>
    Public Overridable Shadows Function Add() As Milerel.API.Generated.OrderInfo.OrderBalanceView
      _logger.Debug(Me.BusinessContext, "Executing Add()")
      Return CType(MyBase.Add(), Milerel.API.Generated.OrderInfo.OrderBalanceView)
    End Function

    ''' <summary>
    ''' Forwards straight to the base Remove; nothing here checks for Nothing or for an item that is
    ''' not in the list.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As Milerel.API.Generated.OrderInfo.OrderBalanceView)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderBalanceView)")
      MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds one Schema for ORDER_BALANCE_VW and registers it in Schemas. Each block sets the
    ''' property Name that code and filters use, the view ColumnName, the .NET Type, a caption and a
    ''' TypeRef. Some blocks also set length or value bounds, a default, IsRequired and KeyPosition.
    ''' Blocks are added in ordinal order of Name, so ExchangeRate comes after DueDate even though
    ''' its column is XRATE.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim objSchema As Schema = New Schema()
      ' An empty or Nothing strFullName falls back to _List.FullName. That needs InitializeClass
      ' to have set _List first; if _List is still Nothing, this line throws
      ' NullReferenceException.
      If Not String.IsNullOrEmpty(strFullName) Then
        objSchema.Name = strFullName
      Else
        objSchema.Name = _List.FullName
      End If

      ' Same fallback pattern for the caption: an empty or Nothing strItemCaption gives the fixed
      ' text Order Balance View.
      If Not String.IsNullOrEmpty(strItemCaption) Then
        objSchema.ItemCaption = strItemCaption
      Else
        objSchema.ItemCaption = "Order Balance View"
      End If

      ' TableName holds the view's name, and DatabaseObjectType marks the object as a view rather
      ' than a table.
      objSchema.TableName = "ORDER_BALANCE_VW"
      objSchema.UsePrimarySearchGroup = True
      objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.ViewObject

      'actual_balance_amount
      Dim ActualBalanceAmountProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' Every block in this method sets IsValueType True, IsNumberGeneratedUpfront False, Unicode
      ' False, PropertyType Value and Public access. Only the lines after AccessModifier differ
      ' between blocks. This Decimal amount sets no default and no bounds.
      With ActualBalanceAmountProperty
        .Name = "ActualBalanceAmount"
        .ColumnName = "ACTUAL_BALANCE_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Actual Balance Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(ActualBalanceAmountProperty)

      'actual_deferred_amount
      Dim ActualDeferredAmountProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' Same pattern as ActualBalanceAmount: a Decimal AMOUNT with no default, bounds or required
      ' flag.
      With ActualDeferredAmountProperty
        .Name = "ActualDeferredAmount"
        .ColumnName = "ACTUAL_DEFERRED_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Actual Deferred Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(ActualDeferredAmountProperty)

      'actual_total_amount
      Dim ActualTotalAmountProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' The only amount in this schema with both a DefaultValue and bounds.
      With ActualTotalAmountProperty
        .Name = "ActualTotalAmount"
        .ColumnName = "ACTUAL_TOTAL_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Actual Total Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .DefaultValue = 0
        ' The bounds of ±9999999999999.99 allow 13 digits before the point and 2 after. So
        ' 1234567890123.45 fits, and 10000000000000.00 is out of range.
        .MinValue = -9999999999999.99D
        .MaxValue = 9999999999999.99D
      End With
      objSchema.Properties.Add(ActualTotalAmountProperty)

      'address_1
      Dim ADDRESS_1Property As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' MinLength 0 puts an empty string within range, and MaxLength caps the line at 80
      ' characters; Address2 below uses the same limits.
      With ADDRESS_1Property
        .Name = "Address1"
        .ColumnName = "ADDRESS_1"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Address 1"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ADDRESS_LINE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 80
      End With
      objSchema.Properties.Add(ADDRESS_1Property)

      'address_2
      Dim ADDRESS_2Property As StringValuePropertyInfo = New StringValuePropertyInfo()
      With ADDRESS_2Property
        .Name = "Address2"
        .ColumnName = "ADDRESS_2"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Address 2"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ADDRESS_LINE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 80
      End With
      objSchema.Properties.Add(ADDRESS_2Property)

      'allow_payment_flag
      Dim AllowPaymentFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
      ' One of two Boolean flags. Its DefaultValue True is the opposite of InvoicePostedFlag's
      ' False.
      With AllowPaymentFlagProperty
        .Name = "AllowPaymentFlag"
        .ColumnName = "ALLOW_PAYMENT_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Allow Payment Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .DefaultValue = True
      End With
      objSchema.Properties.Add(AllowPaymentFlagProperty)

      'auto_pay_method_code
      Dim AutoPayMethodCodeProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' A CODE_CODE string of up to 24 characters. Unlike FulfillStatusCode, LineStatusCode and
      ' LineTypeCode, which share that TypeRef and length, it is not required.
      With AutoPayMethodCodeProperty
        .Name = "AutoPayMethodCode"
        .ColumnName = "AUTO_PAY_METHOD_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Auto Pay Method Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
      End With
      objSchema.Properties.Add(AutoPayMethodCodeProperty)

      'base_balance_amount
      Dim BaseBalanceAmountProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' The three Base amounts follow the Actual amounts' naming, but none of them sets a default
      ' or bounds. That includes BaseTotalAmount, even though ActualTotalAmount sets both.
      With BaseBalanceAmountProperty
        .Name = "BaseBalanceAmount"
        .ColumnName = "BASE_BALANCE_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Base Balance Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(BaseBalanceAmountProperty)

      'base_deferred_amount
      Dim BaseDeferredAmountProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      With BaseDeferredAmountProperty
        .Name = "BaseDeferredAmount"
        .ColumnName = "BASE_DEFERRED_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Base Deferred Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(BaseDeferredAmountProperty)

      'base_total_amount
      Dim BaseTotalAmountProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      With BaseTotalAmountProperty
        .Name = "BaseTotalAmount"
        .ColumnName = "BASE_TOTAL_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Base Total Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(BaseTotalAmountProperty)

      'bill_label_name
      Dim BILL_LABEL_NAMEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' TypeRef varchar with MaxLength 8000 is shared by both label names, both search names and
      ' FirstName. The credit card descriptions use varchar with much smaller limits.
      With BILL_LABEL_NAMEProperty
        .Name = "BillLabelName"
        .ColumnName = "BILL_LABEL_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Bill Label Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Properties.Add(BILL_LABEL_NAMEProperty)

      'bill_master_customer_id
      Dim BILL_MASTER_CUSTOMER_IDProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Required, and not part of the key, unlike ShipMasterCustomerId.
      With BILL_MASTER_CUSTOMER_IDProperty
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
        ' MaxLength is read from the CUS and CUSTOMER_ID_LENGTH application parameter each time
        ' this method runs, through a new BusinessContext rather than the collection's own. If the
        ' lookup returns Nothing, reading ParameterValue throws NullReferenceException and the
        ' schema never reaches Schemas.
        .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        .IsRequired = True
      End With
      objSchema.Properties.Add(BILL_MASTER_CUSTOMER_IDProperty)

      'bill_search_name
      Dim BILL_SEARCH_NAMEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With BILL_SEARCH_NAMEProperty
        .Name = "BillSearchName"
        .ColumnName = "BILL_SEARCH_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Bill Search Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Properties.Add(BILL_SEARCH_NAMEProperty)

      'bill_sub_customer_id
      Dim BillSubCustomerIdProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
      ' Required Int32 limited to three digits, -999 to 999. It has the same range as
      ' ShipSubCustomerId but carries no KeyPosition.
      With BillSubCustomerIdProperty
        .Name = "BillSubCustomerId"
        .ColumnName = "BILL_SUB_CUSTOMER_ID"
        .Type = GetType(Int32)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Bill Sub Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
        .MinValue = -999
        .MaxValue = 999
      End With
      objSchema.Properties.Add(BillSubCustomerIdProperty)

      'credit_card_billing_descr
      Dim CC_Billing_DescriptionProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Name CCBillingDescription differs from the column CREDIT_CARD_BILLING_DESCR. Filters and
      ' code refer to the Name, so a value of 26 characters is over this property's limit of 25.
      With CC_Billing_DescriptionProperty
        .Name = "CCBillingDescription"
        .ColumnName = "CREDIT_CARD_BILLING_DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Credit Card Billing Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 25
      End With
      objSchema.Properties.Add(CC_Billing_DescriptionProperty)

      'credit_card_city_billing_descr
      Dim CC_CITY_Billing_DescriptionProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Limit of 35 characters, against 13 for the phone and URL descriptions below.
      With CC_CITY_Billing_DescriptionProperty
        .Name = "CCCityBillingDescription"
        .ColumnName = "CREDIT_CARD_CITY_BILLING_DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Credit Card City Billing Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 35
      End With
      objSchema.Properties.Add(CC_CITY_Billing_DescriptionProperty)

      'credit_card_phone_billing_descr
      Dim CC_Phone_Billing_DescriptionProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With CC_Phone_Billing_DescriptionProperty
        .Name = "CCPhoneBillingDescription"
        .ColumnName = "CREDIT_CARD_PHONE_BILLING_DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Credit Card Phone Billing Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 13
      End With
      objSchema.Properties.Add(CC_Phone_Billing_DescriptionProperty)

      'credit_card_url_billing_descr
      Dim CC_URL_Billing_DescriptionProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With CC_URL_Billing_DescriptionProperty
        .Name = "CCURLBillingDescription"
        .ColumnName = "CREDIT_CARD_URL_BILLING_DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Credit Card URL Billing Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 13
      End With
      objSchema.Properties.Add(CC_URL_Billing_DescriptionProperty)

      'city
      Dim CITYProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Optional string of up to 40 characters with TypeRef ADDRESS_CITY; State below is set up
      ' alike.
      With CITYProperty
        .Name = "City"
        .ColumnName = "CITY"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "City"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ADDRESS_CITY"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 40
      End With
      objSchema.Properties.Add(CITYProperty)

      'currency_code
      Dim CURRENCY_CODEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Required, with up to 24 characters. PricingCurrencyCode shares the CURRENCY TypeRef but
      ' allows only 6 characters and is optional.
      With CURRENCY_CODEProperty
        .Name = "CurrencyCode"
        .ColumnName = "CURRENCY_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Currency Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CURRENCY"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .IsRequired = True
      End With
      objSchema.Properties.Add(CURRENCY_CODEProperty)

      'description
      Dim DESCRIPTIONProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Required short text of up to 100 characters.
      With DESCRIPTIONProperty
        .Name = "Description"
        .ColumnName = "DESCRIPTION"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_SHORT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
        .IsRequired = True
      End With
      objSchema.Properties.Add(DESCRIPTIONProperty)

      'due_date
      Dim DUE_DATEProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
      ' Date with no default and not required, unlike ExchangeRateDate, which is required.
      With DUE_DATEProperty
        .Name = "DueDate"
        .ColumnName = "DUE_DATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Due Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(DUE_DATEProperty)

      'xrate
      Dim XRATEProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' The Name ExchangeRate maps to column XRATE. It is a required Decimal bounded at
      ' ±1000000000, so 1.25 fits and 1000000001 is out of range.
      With XRATEProperty
        .Name = "ExchangeRate"
        .ColumnName = "XRATE"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Exchange Rate"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EXCHANGE_RATE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
        .MinValue = -1000000000
        .MaxValue = 1000000000
      End With
      objSchema.Properties.Add(XRATEProperty)

      'xrate_date
      Dim XRATE_DATEProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
      ' Required date paired with ExchangeRate; the Name again differs from its column,
      ' XRATE_DATE.
      With XRATE_DATEProperty
        .Name = "ExchangeRateDate"
        .ColumnName = "XRATE_DATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Exchange Rate Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
      End With
      objSchema.Properties.Add(XRATE_DATEProperty)

      'first_name
      Dim FIRST_NAMEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With FIRST_NAMEProperty
        .Name = "FirstName"
        .ColumnName = "FIRST_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "First Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Properties.Add(FIRST_NAMEProperty)

      'fulfill_status_code
      Dim FULFILL_STATUS_CODEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With FULFILL_STATUS_CODEProperty
        .Name = "FulfillStatusCode"
        .ColumnName = "FULFILL_STATUS_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Fulfill Status Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .IsRequired = True
      End With
      objSchema.Properties.Add(FULFILL_STATUS_CODEProperty)

      'invoice_date
      Dim InvoiceDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
      With InvoiceDateProperty
        .Name = "InvoiceDate"
        .ColumnName = "INVOICE_DATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Invoice Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(InvoiceDateProperty)

      'invoice_no
      Dim InvoiceNumberProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Optional string of up to 10 characters, the same maximum as the key property OrderNumber.
      With InvoiceNumberProperty
        .Name = "InvoiceNumber"
        .ColumnName = "INVOICE_NO"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Invoice Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "INVOICE_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 10
      End With
      objSchema.Properties.Add(InvoiceNumberProperty)

      'invoice_posted_flag
      Dim InvoicePostedFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
      ' DefaultValue False. Its Caption, Invoice Posted, drops the word Flag that the Name keeps.
      With InvoicePostedFlagProperty
        .Name = "InvoicePostedFlag"
        .ColumnName = "INVOICE_POSTED_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Invoice Posted"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .DefaultValue = False
      End With
      objSchema.Properties.Add(InvoicePostedFlagProperty)

      'last_name
      Dim LAST_NAMEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With LAST_NAMEProperty
        .Name = "LastName"
        .ColumnName = "LAST_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Last Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "LAST_NAME"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 60
      End With
      objSchema.Properties.Add(LAST_NAMEProperty)

      'line_status_code
      Dim LINE_STATUS_CODEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Required CODE_CODE string of up to 24 characters; LineTypeCode below has identical
      ' settings.
      With LINE_STATUS_CODEProperty
        .Name = "LineStatusCode"
        .ColumnName = "LINE_STATUS_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Line Status Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .IsRequired = True
      End With
      objSchema.Properties.Add(LINE_STATUS_CODEProperty)

      'line_type_code
      Dim LINE_TYPE_CODEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With LINE_TYPE_CODEProperty
        .Name = "LineTypeCode"
        .ColumnName = "LINE_TYPE_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Line Type Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .IsRequired = True
      End With
      objSchema.Properties.Add(LINE_TYPE_CODEProperty)

      'no_of_days
      Dim NoOfDaysProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
      ' Optional Int32 bounded at ±99999, five digits. So 365 fits and 100000 is out of range.
      With NoOfDaysProperty
        .Name = "NoOfDays"
        .ColumnName = "No_Of_Days"
        .Type = GetType(Int32)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "No Of Days"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "int"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinValue = -99999
        .MaxValue = 99999
      End With
      objSchema.Properties.Add(NoOfDaysProperty)

      'order_date
      Dim OrderDateProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
      With OrderDateProperty
        .Name = "OrderDate"
        .ColumnName = "Order_Date"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Order Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(OrderDateProperty)

      'order_line_no
      Dim OrderLineNumberProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
      ' Key position 4. As an Int32 bounded at ±999, it is the Int32 value that the Fill overload
      ' passes as its fourth criterion.
      With OrderLineNumberProperty
        .Name = "OrderLineNumber"
        .ColumnName = "ORDER_LINE_NO"
        .Type = GetType(Int32)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Order Line Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
        .KeyPosition = 4
        .MinValue = -999
        .MaxValue = 999
      End With
      objSchema.Properties.Add(OrderLineNumberProperty)

      'order_no
      Dim OrderNumberProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Key position 3. A required string of up to 10 characters.
      With OrderNumberProperty
        .Name = "OrderNumber"
        .ColumnName = "ORDER_NO"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Order Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORDER_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 10
        .IsRequired = True
        .KeyPosition = 3
      End With
      objSchema.Properties.Add(OrderNumberProperty)

      'order_qty
      Dim OrderQuantityProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
      ' Int64 with DefaultValue 0, bounded at ±9999999999. That is ten digits, beyond Int32's
      ' maximum of 2147483647, so only a 64-bit type can hold the full range.
      With OrderQuantityProperty
        .Name = "OrderQuantity"
        .ColumnName = "ORDER_QTY"
        .Type = GetType(Int64)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Order Quantity"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "QUANTITY"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .DefaultValue = 0
        .IsRequired = True
        .MinValue = -9999999999
        .MaxValue = 9999999999
      End With
      objSchema.Properties.Add(OrderQuantityProperty)

      'org_id
      Dim OrganizationIdProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Key position 1. A required string of up to 8 characters, and OrganizationUnitId below is
      ' key position 2 with the same limits. Fill adds these two as its first two criteria.
      With OrganizationIdProperty
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
        .IsRequired = True
        .KeyPosition = 1
      End With
      objSchema.Properties.Add(OrganizationIdProperty)

      'org_unit_id
      Dim OrganizationUnitIdProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With OrganizationUnitIdProperty
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization Unit Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
        .IsRequired = True
        .KeyPosition = 2
      End With
      objSchema.Properties.Add(OrganizationUnitIdProperty)

      'parent_product
      Dim ParentProductProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Required PRODUCT_CODE string of up to 24 characters, like ProductCode below.
      With ParentProductProperty
        .Name = "ParentProduct"
        .ColumnName = "PARENT_PRODUCT"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Parent Product"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "PRODUCT_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .IsRequired = True
      End With
      objSchema.Properties.Add(ParentProductProperty)

      'pay_priority
      Dim PayPriorityProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' A required Decimal despite its numeric TypeRef, bounded at ±999999, so 5 or 2.5 both fit.
      With PayPriorityProperty
        .Name = "PayPriority"
        .ColumnName = "PAY_PRIORITY"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Pay Priority"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
        .MinValue = -999999
        .MaxValue = 999999
      End With
      objSchema.Properties.Add(PayPriorityProperty)

      'postal_code
      Dim POSTAL_CODEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Optional string of up to 15 characters.
      With POSTAL_CODEProperty
        .Name = "PostalCode"
        .ColumnName = "POSTAL_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Postal Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "POSTAL_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 15
      End With
      objSchema.Properties.Add(POSTAL_CODEProperty)

      'pricing_currency_code
      Dim PRICING_CURRENCY_CODEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With PRICING_CURRENCY_CODEProperty
        .Name = "PricingCurrencyCode"
        .ColumnName = "PRICING_CURRENCY_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Pricing Currency Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CURRENCY"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 6
      End With
      objSchema.Properties.Add(PRICING_CURRENCY_CODEProperty)

      'primary_email_address
      Dim PRIMARY_EMAIL_ADDRESSProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' PrimaryEmailAddress, PrimaryFax and PrimaryPhone are set up alike as optional strings of
      ' up to 100 characters with the same TypeRef.
      With PRIMARY_EMAIL_ADDRESSProperty
        .Name = "PrimaryEmailAddress"
        .ColumnName = "PRIMARY_EMAIL_ADDRESS"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Primary Email Address"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
      End With
      objSchema.Properties.Add(PRIMARY_EMAIL_ADDRESSProperty)

      'primary_fax
      Dim PRIMARY_FAXProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With PRIMARY_FAXProperty
        .Name = "PrimaryFax"
        .ColumnName = "PRIMARY_FAX"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Primary Fax"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
      End With
      objSchema.Properties.Add(PRIMARY_FAXProperty)

      'primary_phone
      Dim PRIMARY_PHONEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With PRIMARY_PHONEProperty
        .Name = "PrimaryPhone"
        .ColumnName = "PRIMARY_PHONE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Primary Phone"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
      End With
      objSchema.Properties.Add(PRIMARY_PHONEProperty)

      'product_code
      Dim PRODUCT_CODEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With PRODUCT_CODEProperty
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
        .MinLength = 0
        .MaxLength = 24
        .IsRequired = True
      End With
      objSchema.Properties.Add(PRODUCT_CODEProperty)

      'product_id
      Dim ProductIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
      ' Required Int64 bounded at ±999999999999, twelve digits, again beyond the Int32 range.
      With ProductIdProperty
        .Name = "ProductId"
        .ColumnName = "PRODUCT_ID"
        .Type = GetType(Int64)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Product Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
        .MinValue = -999999999999
        .MaxValue = 999999999999
      End With
      objSchema.Properties.Add(ProductIdProperty)

      'ship_label_name
      Dim SHIP_LABEL_NAMEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With SHIP_LABEL_NAMEProperty
        .Name = "ShipLabelName"
        .ColumnName = "SHIP_LABEL_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Ship Label Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Properties.Add(SHIP_LABEL_NAMEProperty)

      'ship_master_customer_id
      Dim SHIP_MASTER_CUSTOMER_IDProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Key position 5. It takes its MaxLength from the same application parameter lookup as
      ' BillMasterCustomerId, so that lookup runs twice per schema build.
      With SHIP_MASTER_CUSTOMER_IDProperty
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
        .MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        .IsRequired = True
        .KeyPosition = 5
      End With
      objSchema.Properties.Add(SHIP_MASTER_CUSTOMER_IDProperty)

      'ship_search_name
      Dim SHIP_SEARCH_NAMEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With SHIP_SEARCH_NAMEProperty
        .Name = "ShipSearchName"
        .ColumnName = "SHIP_SEARCH_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Ship Search Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Properties.Add(SHIP_SEARCH_NAMEProperty)

      'ship_sub_customer_id
      Dim ShipSubCustomerIdProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
      ' Key position 6, the last key column and the sixth Fill criterion, bounded at -999 to 999.
      With ShipSubCustomerIdProperty
        .Name = "ShipSubCustomerId"
        .ColumnName = "SHIP_SUB_CUSTOMER_ID"
        .Type = GetType(Int32)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Ship Sub Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
        .KeyPosition = 6
        .MinValue = -999
        .MaxValue = 999
      End With
      objSchema.Properties.Add(ShipSubCustomerIdProperty)

      'short_name
      Dim ShortNameProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Optional string of up to 500 characters, the longest limit here apart from the
      ' 8000-character varchar properties.
      With ShortNameProperty
        .Name = "ShortName"
        .ColumnName = "SHORT_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Short Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 500
      End With
      objSchema.Properties.Add(ShortNameProperty)

      'state
      Dim STATEProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With STATEProperty
        .Name = "State"
        .ColumnName = "STATE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "State"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ADDRESS_CITY"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 40
      End With
      objSchema.Properties.Add(STATEProperty)

      'subsystem
      Dim SUBSYSTEMProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      ' Required string of at most 4 characters.
      With SUBSYSTEMProperty
        .Name = "Subsystem"
        .ColumnName = "SUBSYSTEM"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Subsystem"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUBSYSTEM_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 4
        .IsRequired = True
      End With
      objSchema.Properties.Add(SUBSYSTEMProperty)

      'tax_ratio
      Dim TaxRatioProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' Required Decimal limited to 0 through 1. So 0.25 fits, while -0.1 and 1.5 are out of
      ' range.
      With TaxRatioProperty
        .Name = "TaxRatio"
        .ColumnName = "TAX_RATIO"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Tax Ratio"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .IsRequired = True
        .MinValue = 0
        .MaxValue = 1
      End With
      objSchema.Properties.Add(TaxRatioProperty)

      'actual_writeoff_amount
      Dim WriteoffProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
      ' The Name Writeoff maps to column ACTUAL_WRITEOFF_AMOUNT. It is added last because the
      ' blocks follow Name order, not column order.
      With WriteoffProperty
        .Name = "Writeoff"
        .ColumnName = "ACTUAL_WRITEOFF_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Write off"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Properties.Add(WriteoffProperty)

      ' The schema is registered only after every property block has run. An exception in any
      ' block above leaves Schemas without it.
      Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' This class method returns a PropertyDescriptorCollection object. 
    ''' </summary>
    ''' <returns>A PropertyDescriptorCollection object.</returns>
    ''' <remarks>Use this method to obtain the PropertyDescriptorCollection for this class. A PropertyDescriptorCollection can be
    ''' used to assist the user with field names and type information if it is not available at design time.</remarks>
    Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

      ' Resolves OrderBalanceView to its API implementation type, the same way InitializeClass
      ' resolves _ItemType.
      Dim tp As System.Type = App.GetAPITypeForInterface(GetType(OrderBalanceView))
      ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors declared on a
      ' base class of tp. Matching by name alone raises AmbiguousMatchException if more than one
      ' such overload exists.
      Dim mi As Reflection.MethodInfo = _
               tp.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or _
                                                   Reflection.BindingFlags.Public Or _
                                                   Reflection.BindingFlags.Static)
      If mi IsNot Nothing Then
        ' Invoked with no target and no arguments, so the found method must be static and take no
        ' parameters. Otherwise Invoke throws TargetParameterCountException. Its Object result is
        ' converted to PropertyDescriptorCollection.
        Return mi.Invoke(Nothing, Nothing)
      Else
        ' When tp has no such method, TypeDescriptor.GetProperties supplies descriptors for the
        ' implementation type's properties instead.
        Return System.ComponentModel.TypeDescriptor.GetProperties(tp)
      End If
    End Function

  End Class
End Namespace
