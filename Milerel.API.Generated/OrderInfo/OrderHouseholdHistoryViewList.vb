' Holds rows of the ORD_HOUSEHOLD_HISTORY_VW database view as a typed collection of
' OrderHouseholdHistoryView items, built on BusinessObjectCollection. InitializeClass sets the
' collection's name and namespace and resolves the concrete list and item types through
' App.GetAPITypeForInterface. InitializeSchema then turns the view's 36 columns into property-info
' objects, each with its column, type, caption and length or range limits. The typed members Item,
' Add, Remove, Expand, Find and FindAll pass calls to the base collection and cast the results to
' OrderHouseholdHistoryView or to this list type. InitializeSchema builds its default schema name
' from _List, so it depends on InitializeClass having run first.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core

Namespace OrderInfo
	'<Summary>
	'OrderHouseholdHistoryViewList class
	'</Summary>
	<Global.System.Serializable(), _
   Global.System.ComponentModel.Description("OrderHouseholdHistoryViewList"), _
	 Global.System.ComponentModel.Bindable(true), Global.System.ComponentModel.ListBindable(true)> _
	 Public Class OrderHouseholdHistoryViewList
			Inherits BusinessObjectCollection

      ''' <summary>
      ''' One shared logger serves every instance of this collection, and every member below writes
      ''' its entry and exit messages through it.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

      ''' <summary>
      ''' Parameterless constructor, which leaves all set-up to the base class.
      ''' </summary>
      Public Sub New()
         MyBase.New()
      End Sub

      ''' <summary>
      ''' Passes the user, organization and organization unit identifiers straight to the base
      ''' constructor without checking them.
      ''' </summary>
      Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
         MyBase.New(UserId, OrgId, OrgUnitId)
      End Sub

      ''' <summary>
      ''' Passes a name and an owning business object to the base, for a collection that is nested
      ''' under a parent object.
      ''' </summary>
      Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
         MyBase.New(Name, ParentObject)
      End Sub

			''' <summary>
			''' Uses the standard deserialization constructor signature, which the Serializable
			''' attribute on the class calls for, and hands the serialized state to the base.
			''' </summary>
			Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
      End Sub

      ''' <summary>
      ''' Fills in the identity of the collection: its name, its namespace, and the interface and
      ''' concrete types used for the list and for each item.
      ''' </summary>
      Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Sets the default name only when Name is empty, so a name already given, for example
        ' through the (Name, ParentObject) constructor, is kept.
        If Name.Length = 0 Then
          Name = "OrderHouseholdHistoryViewList"
        End If
        MilerelNamespace = NamespaceEnum.OrderInfo
        ' _List stores the interface type of the list. InitializeSchema reads its FullName as the
        ' default schema name, so this assignment has to come before the schema is built.
        _List = GetType(OrderHouseholdHistoryViewList)
        ' Maps the list's type to its concrete API implementation type, and stores that in
        ' _ListType.
        _ListType = App.GetAPITypeForInterface(_List)

        ' The item type is resolved in the same way as the list type, so the same pair of
        ' interface type and concrete type is kept for each row.
        _Item = GetType(OrderHouseholdHistoryView)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
      End Sub


        ''' <summary>
        ''' Hides the base indexer so that callers get a typed OrderHouseholdHistoryView back with
        ''' no cast of their own.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Int32) As OrderHouseholdHistoryView
      Get
        ' An index out of range returns Nothing instead of throwing. With Count = 3, the indexes 0
        ' to 2 return items, while 3 or -1 return Nothing. Because And does not short-circuit,
        ' both comparisons are always evaluated.
        If nIndex >= 0 And nIndex < Me.Count Then
          Return DirectCast(MyBase.Item(nIndex), OrderHouseholdHistoryView)
        End If
        Return Nothing
      End Get
    End Property

     ''' <summary>
     ''' Returns the first item for which the predicate is true, or Nothing if no item matches.
     ''' </summary>
     Public Function Find(ByVal Match As Predicate(Of OrderHouseholdHistoryView)) As OrderHouseholdHistoryView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderHouseholdHistoryView))")
        ' A null predicate is rejected at once with ArgumentNullException, before the collection
        ' is expanded.
        If Match Is Nothing Then
          Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the collection returned by Expand, not over the current items
        ' directly.
        Dim o = Me.Expand()
        ' Each item is cast with DirectCast, so an item that is not an OrderHouseholdHistoryView
        ' raises InvalidCastException. FirstOrDefault stops at the first match and returns Nothing
        ' when there is none.
        Return o.Select(Function(obj) DirectCast(obj, OrderHouseholdHistoryView)).Where(Function(obj) Match(obj)).FirstOrDefault()
      End Function

     ''' <summary>
     ''' Returns every matching item in a new List, which is empty and not Nothing when no item
     ''' matches.
     ''' </summary>
     Public Function FindAll(ByVal Match As Predicate(Of OrderHouseholdHistoryView)) As System.Collections.Generic.List(Of OrderHouseholdHistoryView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderHouseholdHistoryView))")
        ' A null predicate fails with ArgumentNullException in the same way as in Find.
        If Match Is Nothing Then
          Throw New ArgumentNullException("Match")
        End If
        Dim o = Me.Expand()
        ' The typed range variable casts each item of the expanded collection to
        ' OrderHouseholdHistoryView. ToList then runs the query right away, so the result is a
        ' snapshot that later changes to the collection do not affect.
        Return (From obj As OrderHouseholdHistoryView In o Where Match(obj)).ToList()
      End Function


			''' <summary>
			''' Shadows the base Expand so that it returns this list type. The DirectCast throws if
			''' the base returns some other collection type.
			''' </summary>
			Public Shadows Function Expand() As OrderHouseholdHistoryViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
				Return DirectCast(MyBase.Expand(), OrderHouseholdHistoryViewList)
			End Function

			''' <summary>
			''' The filter overload hands newFilter unchanged to the base Expand and casts the
			''' result in the same way.
			''' </summary>
			Public Shadows Function Expand(ByVal newFilter As Filter) As OrderHouseholdHistoryViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
				Return DirectCast(MyBase.Expand(newFilter), OrderHouseholdHistoryViewList)
			End Function

      ''' <summary>
      ''' Passes both the filter and the append flag to the base Expand. What append does is decided
      ''' by the base class, and this method only casts the result.
      ''' </summary>
      Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderHouseholdHistoryViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), OrderHouseholdHistoryViewList)
			End Function

      ''' <summary>
      ''' Resets the inherited filter before calling the base Fill, so this overload fills without
      ''' the criteria that earlier calls left on the filter.
      ''' </summary>
      Public Overridable Overloads Sub Fill()
        _logger.Debug(BusinessContext, "Executing Fill()")
        MyBase.Filter.Reset()
        MyBase.Fill()
      End Sub

      ''' <summary>
      ''' Adds an existing item and returns the index worked out as Count - 1 after the add. With 4
      ''' items before the call, the count becomes 5 and the method returns 4. That number is the
      ''' new item's position only when the base Add puts it at the end.
      ''' </summary>
      Public Overridable Overloads Function Add(ByVal Item As OrderHouseholdHistoryView) As Int32
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderHouseholdHistoryView)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
      End Function

      ''' <summary>
      ''' Lets the base create a new item and casts it to OrderHouseholdHistoryView. The cast throws
      ''' if the base creates any other type.
      ''' </summary>
      Public Overridable Overloads Function Add() As OrderHouseholdHistoryView
        _logger.Debug(BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), OrderHouseholdHistoryView)
      End Function

      ''' <summary>
      ''' Typed wrapper that passes the item straight to the base Remove.
      ''' </summary>
      Public Overridable Overloads Sub Remove(ByVal Item As OrderHouseholdHistoryView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderHouseholdHistoryView)")
        MyBase.Remove(Item)
      End Sub

      ''' <summary>
      ''' Builds the single schema for this collection from the view's columns. Both parameters are
      ''' optional, and an empty or missing value falls back to a default.
      ''' </summary>
      Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schema As Schema = New Schema
        ' An empty or null strFullName falls back to _List.FullName. If InitializeClass has not
        ' set _List yet, reading FullName throws NullReferenceException.
        If Not String.IsNullOrEmpty(strFullName) Then
          schema.Name = strFullName
        Else
          schema.Name = _List.FullName
        End If

        ' An empty caption falls back to the fixed text "Order Household History View".
        If Not String.IsNullOrEmpty(strItemCaption) Then
          schema.ItemCaption = strItemCaption
        Else
          schema.ItemCaption = "Order Household History View"
        End If
        ' The schema maps to a database view and not a table, and the property infos below take
        ' their column names from that view.
        schema.TableName = "ORD_HOUSEHOLD_HISTORY_VW"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.View

        ' Each block below follows the same pattern: create a property info of the right value
        ' type, set its property name, column, .NET type and caption, then add it to the schema.
        ' The Decimal amount columns get no length limits.
        Dim pi0 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
        With pi0
          .Name = "ActualTotalAmount"
          .ColumnName = "ACTUAL_TOTAL_AMOUNT"
          .Type = GetType(Decimal)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Actual Total Amount"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "AMOUNT"
          .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(pi0)

        ' A string column limited to between 0 and 9 characters. It is not marked required, unlike
        ' the customer and product identifiers further down.
        Dim pi1 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi1
          .Name = "AdvertisingContractId"
          .ColumnName = "ADV_CONTRACT_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Advertising Contract Id"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "NUMERIC_ID"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 9
        End With
        schema.Add(pi1)

        ' A second Decimal amount column that is set up just like ActualTotalAmount, with no
        ' limits.
        Dim pi2 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
        With pi2
          .Name = "BalLessDefinitionReceipt"
          .ColumnName = "BAL_LESS_DEF_RCPT"
          .Type = GetType(Decimal)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Bal Less Definition Receipt"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "AMOUNT"
          .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(pi2)

        ' Free-text varchar columns like this one get a MaxLength of 8000, while coded columns get
        ' much smaller limits.
        Dim pi3 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi3
          .Name = "BillLabelName"
          .ColumnName = "BILL_LABEL_NAME"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Bill Label Name"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "varchar"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        schema.Add(pi3)

        ' IsRequired is set here, so this customer identifier is treated as mandatory, together
        ' with the sub-customer identifier that follows.
        Dim pi4 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi4
          .Name = "BillMasterCustomerId"
          .ColumnName = "BILL_MASTER_CUSTOMER_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Bill Master Customer Id"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CUSTOMER_ID"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is read from the cached application parameter CUSTOMER_ID_LENGTH
            ' in the CUS group while the schema is being built. For example, a value of "8" gives
            ' MaxLength 8. CType throws if the value cannot be converted to Integer, and each
            ' lookup creates a new BusinessContext.
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
      End With
        schema.Add(pi4)

        ' The sub-customer identifier is capped at 5 characters, which is the same limit used for
        ' the ship sub-customer column.
        Dim pi5 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi5
          .Name = "BillSubCustomerId"
          .ColumnName = "BILL_SUB_CUSTOMER_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Bill Sub Customer Id"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "SUB_SEQUENCE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 5
        End With
        schema.Add(pi5)

        ' This household identifier takes its maximum length from the same cached parameter but
        ' sets no MinLength and no IsRequired. So unlike the bill and ship customer identifiers,
        ' it is optional.
        Dim pi6 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi6
          .Name = "CustomerHouseHoldId"
          .ColumnName = "CUS_HOUSEHOLD_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Customer House Hold Id"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CUSTOMER_ID"
          .AccessModifier = AccessModifiers.Public
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        End With
        schema.Add(pi6)

        ' Date columns use DateValuePropertyInfo with the DateTime type and set no range limits.
        Dim pi7 As DateValuePropertyInfo = New DateValuePropertyInfo()
        With pi7
          .Name = "CycleBeginDate"
          .ColumnName = "CYCLE_BEGIN_DATE"
          .Type = GetType(DateTime)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Cycle Begin Date"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "datetime"
          .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(pi7)

        ' A one-character YES_NO flag that is required and defaults to "N".
        Dim pi8 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi8
          .Name = "DonationFlag"
          .ColumnName = "DONATION_FLAG"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Donation"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "YES_NO"
          .AccessModifier = AccessModifiers.Public
          .DefaultValue = "N"
            .MinLength = 0
            .MaxLength = 1
        End With
        schema.Add(pi8)

        ' Status codes use the CODE_CODE type reference with a 24-character limit. The matching
        ' description column follows as free text.
        Dim pi9 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi9
          .Name = "FulfillStatusCode"
          .ColumnName = "FULFILL_STATUS_CODE"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Fulfill Status"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CODE_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi9)

        Dim pi10 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi10
          .Name = "FulfillStatusDescription"
          .ColumnName = "FULFILL_STATUS_DESC"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Fulfill Status Description"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "varchar"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        schema.Add(pi10)

        ' InvoiceDate is not marked required, while OrderDate further down is.
        Dim pi11 As DateValuePropertyInfo = New DateValuePropertyInfo()
        With pi11
          .Name = "InvoiceDate"
          .ColumnName = "INVOICE_DATE"
          .Type = GetType(DateTime)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Invoice Date"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "datetime"
          .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(pi11)

        Dim pi12 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi12
          .Name = "InvoiceNumber"
          .ColumnName = "INVOICE_NO"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Invoice Number"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "INVOICE_NO"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        schema.Add(pi12)

        ' Another required YES_NO flag with the default "N" and a length of exactly one character.
        Dim pi13 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi13
          .Name = "IssuesArchivedFlag"
          .ColumnName = "ISSUES_ARCHIVED_FLAG"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Issues Archived"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "YES_NO"
          .AccessModifier = AccessModifiers.Public
          .DefaultValue = "N"
            .MinLength = 0
            .MaxLength = 1
        End With
        schema.Add(pi13)

        ' The property name LabelName maps to the LAST_FIRST_NAME column, so the name of the
        ' property and the name of the column are not the same.
        Dim pi14 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi14
          .Name = "LabelName"
          .ColumnName = "LAST_FIRST_NAME"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Label Name"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "varchar"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        schema.Add(pi14)

        Dim pi15 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi15
          .Name = "LineStatusCode"
          .ColumnName = "LINE_STATUS_CODE"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Line Status"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CODE_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi15)

        Dim pi16 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi16
          .Name = "LineStatusDescription"
          .ColumnName = "LINE_STATUS_DESC"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Line Status Description"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "varchar"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        schema.Add(pi16)

        ' OpenBalance is the third Decimal amount and likewise has no limits.
        Dim pi17 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
        With pi17
          .Name = "OpenBalance"
          .ColumnName = "OPEN_BALANCE"
          .Type = GetType(Decimal)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Open Balance"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "AMOUNT"
          .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(pi17)

        ' OrderDate is required, unlike InvoiceDate and CycleBeginDate.
        Dim pi18 As DateValuePropertyInfo = New DateValuePropertyInfo()
        With pi18
          .Name = "OrderDate"
          .ColumnName = "ORDER_DATE"
          .Type = GetType(DateTime)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Order Date"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "datetime"
          .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(pi18)

        ' OrderLineNumber is a Decimal limited by value, not by length: it must lie between -999
        ' and 999.
        Dim pi19 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
        With pi19
          .Name = "OrderLineNumber"
          .ColumnName = "ORDER_LINE_NO"
          .Type = GetType(Decimal)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Order Line Number"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "numeric"
          .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        schema.Add(pi19)

        Dim pi20 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi20
          .Name = "OrderNumber"
          .ColumnName = "ORDER_NO"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Order Number"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "ORDER_NO"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        schema.Add(pi20)

        ' OrderQuantity is stored as a string of at most 9 characters, not as a number, and
        ' defaults to the text "0".
        Dim pi21 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi21
          .Name = "OrderQuantity"
          .ColumnName = "ORDER_QTY"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Order Quantity"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "QUANTITY"
          .AccessModifier = AccessModifiers.Public
          .DefaultValue = "0"
            .MinLength = 0
            .MaxLength = 9
        End With
        schema.Add(pi21)

        Dim pi22 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi22
          .Name = "OrderStatusCode"
          .ColumnName = "ORDER_STATUS_CODE"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Order Status"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CODE_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi22)

        ' The organization and organization unit identifiers are both required and both limited to
        ' 8 characters under the ORG type reference.
        Dim pi23 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi23
          .Name = "OrganizationId"
          .ColumnName = "ORG_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Organization Id"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "ORG"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        schema.Add(pi23)

        Dim pi24 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi24
          .Name = "OrganizationUnitId"
          .ColumnName = "ORG_UNIT_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Organization Unit Id"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "ORG"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        schema.Add(pi24)

        ' ParentProduct and ProductCode share the PRODUCT_CODE type reference and the 24-character
        ' limit.
        Dim pi25 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi25
          .Name = "ParentProduct"
          .ColumnName = "PARENT_PRODUCT"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Parent Product"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "PRODUCT_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi25)

        Dim pi26 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi26
          .Name = "ProductCode"
          .ColumnName = "PRODUCT_CODE"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Product"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "PRODUCT_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi26)

        ' ProductId uses the same NUMERIC_ID type reference and 9-character limit as
        ' AdvertisingContractId, but unlike it, ProductId is required.
        Dim pi27 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi27
          .Name = "ProductId"
          .ColumnName = "PRODUCT_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Product Id"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "NUMERIC_ID"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 9
        End With
        schema.Add(pi27)

        Dim pi28 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi28
          .Name = "ProductTypeCode"
          .ColumnName = "PRODUCT_TYPE_CODE"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Product Type"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CODE_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi28)

        Dim pi29 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi29
          .Name = "ProductTypeDescription"
          .ColumnName = "PRODUCT_TYPE_DESC"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Product Type Description"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "varchar"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        schema.Add(pi29)

        Dim pi30 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi30
          .Name = "RateCode"
          .ColumnName = "RATE_CODE"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Rate"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CODE_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi30)

        Dim pi31 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi31
          .Name = "RateStructure"
          .ColumnName = "RATE_STRUCTURE"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Rate Structure"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CODE_CODE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(pi31)

        ' The ship-to customer identifier gets its maximum length from the same cached
        ' CUSTOMER_ID_LENGTH parameter as the bill-to identifier.
        Dim pi32 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi32
          .Name = "ShipMasterCustomerId"
          .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Ship Master Customer Id"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CUSTOMER_ID"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
      End With
        schema.Add(pi32)

        Dim pi33 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi33
          .Name = "ShipSubCustomerId"
          .ColumnName = "SHIP_SUB_CUSTOMER_ID"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Ship Sub Customer Id"
          .IsValueType = True
          .IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "SUB_SEQUENCE"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 5
        End With
        schema.Add(pi33)

        Dim pi34 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi34
          .Name = "ShortName"
          .ColumnName = "SHORT_NAME"
          .Type = GetType(String)
          .PropertyType = PropertyTypeEnum.Value
          .Caption = "Short Name"
          .IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "varchar"
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        schema.Add(pi34)

        ' The last column, Subsystem, is required and limited to 4 characters.
        Dim pi35 As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi35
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
          .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 4
        End With
        schema.Add(pi35)

        ' Adding the finished schema to Schemas is what registers all 36 properties. Without this
        ' step the property infos built above would not be attached to the collection.
        Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
      End Sub

      ''' <summary>
      ''' Returns the property descriptors of the concrete item type. It asks that type first and
      ''' uses reflection over its public properties only as a fallback.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    ' Looks for a public static PropertyDescriptors method on the concrete item type.
    ' FlattenHierarchy lets it find one that the type inherits from a base class.
    Dim method As System.Reflection.MethodInfo = App.GetAPITypeForInterface(GetType(OrderHouseholdHistoryView)).GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
    ' When no such method exists, TypeDescriptor builds the descriptors from the concrete type's
    ' properties.
    If method Is Nothing Then
      Return System.ComponentModel.TypeDescriptor.GetProperties(App.GetAPITypeForInterface(GetType(OrderHouseholdHistoryView)))
    Else
      ' The static method is invoked with no target and no arguments. It must take no parameters
      ' and must return a PropertyDescriptorCollection, or the call or the cast throws.
      Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End If
  End Function

    End Class
End Namespace
