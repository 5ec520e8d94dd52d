' Provides a typed collection of order employee history rows read from the database view
' ORD_EMPLOYEE_ORDER_HISTORY_VW, built on BusinessObjectCollection. InitializeClass records the
' list and item types, and InitializeSchema reads the list type to name the Schema it builds, so
' InitializeClass must run first. The Schema maps each item property to a view column with its
' type, caption, required flag, length or value range and key position. Fill sets a filter on the
' four key properties and then loads rows through the base Fill. Find, FindAll and the Expand
' overloads cast base results to OrderEmployeeHistoryView, and the indexer does the same.
Imports Milerel.API.Core
Imports TIMSS.Services.Utilities
Imports TIMSS.Enumerations
Imports Microsoft.VisualBasic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core.BusinessObjectCollection
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports Milerel.API.Global
Imports Milerel.Logging
Imports Milerel.Common
Imports Milerel.Common.Core
Imports System.Resources
Imports System.Reflection
Imports Milerel.Contract.ApplicationParameters


Namespace OrderInfo
''' <summary>
''' Serializable works with the SerializationInfo constructor below, and Bindable plus ListBindable
''' let data-binding designers treat an instance as a bindable list of OrderEmployeeHistoryView
''' rows.
''' </summary>
<Serializable()> _
<Description("OrderEmployeeHistoryViewList")> _
<Bindable(True)> _
<ComponentModel.ListBindable(True)> _
Public Class OrderEmployeeHistoryViewList
    Inherits BusinessObjectCollection

  ''' <summary>
  ''' One logger is shared by every instance of this collection, so the Debug calls below from all
  ''' instances go to the same class logger.
  ''' </summary>
  Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

  ''' <summary>
  ''' Adds nothing to the base constructor; names and metadata come later from InitializeClass and
  ''' InitializeSchema.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Passes the user, organization and organization unit identifiers unchanged to the base
  ''' collection.
  ''' </summary>
  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub

  ''' <summary>
  ''' Used when the collection belongs to a parent business object; the name goes to the base, and
  ''' InitializeClass keeps any non-empty name instead of replacing it.
  ''' </summary>
  Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub

  ''' <summary>
  ''' Deserialization constructor for the Serializable type; all restored state is handled by the
  ''' base class.
  ''' </summary>
  Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub


  ''' <summary>
  '''Initialize core metadata for this class which contains information about the class and its properties
  ''' </summary>
  Protected Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")

    ' Only an empty name is replaced with the class name, so a name set earlier, for example
    ' through the Name and ParentObject constructor, survives initialization.
    If MyBase.Name.Length = 0 Then MyBase.Name = "OrderEmployeeHistoryViewList"
    ' Tags the collection with the OrderInfo namespace value; nothing else in this class reads it.
    MyBase.MilerelNamespace = NamespaceEnum.OrderInfo

    ' _List is read again by InitializeSchema as the default schema name, so it must be set before
    ' the schema is built.
    _List = GetType(OrderEmployeeHistoryViewList)
    ' App.GetAPITypeForInterface maps the declared list type to the type the API uses at run time;
    ' PropertyDescriptors below resolves the item type the same way.
    _ListType = App.GetAPITypeForInterface(_List)

    ' The item type tells the base collection what element type the list holds; _ItemType is its
    ' resolved API counterpart.
    _Item = GetType(OrderEmployeeHistoryView)
    _ItemType = App.GetAPITypeForInterface(_Item)

    _logger.Debug("Exiting InitializeClass()")
  End Sub

  ''' <summary>
  ''' Default property, so list(i) returns a typed row; an index outside 0 to Count - 1 returns
  ''' Nothing instead of throwing, e.g. with 3 rows, indexes -1 and 3 both give Nothing while 2
  ''' returns the last row.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderEmployeeHistoryView
    Get
      ' And evaluates both sides, which is harmless here because both comparisons are plain
      ' integer tests.
      If (nIndex >= 0 And nIndex < Me.Count) Then
        Return CType(MyBase.Item(nIndex), OrderEmployeeHistoryView)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Returns the first row, in collection order, for which Match returns True, or Nothing when no
  ''' row matches; a Nothing predicate is rejected before any data is touched.
  ''' </summary>
  Public Overloads Function Find(ByVal Match As Predicate(Of OrderEmployeeHistoryView)) As OrderEmployeeHistoryView
    _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderEmployeeHistoryView))")
    If Match Is Nothing Then
      Throw New ArgumentNullException("Match")
    End If

    ' Searches the collection returned by Expand() rather than Me directly, so whatever Expand
    ' does in the base class happens before matching.
    Dim list As OrderEmployeeHistoryViewList = Expand()
    ' CType throws InvalidCastException if any element reached before the match is not an
    ' OrderEmployeeHistoryView; Where is lazy, so the search stops at the first match.
    Return list.Select(Of OrderEmployeeHistoryView)(Function(obj) CType(obj, OrderEmployeeHistoryView)).Where(Function(obj) Match(obj)).FirstOrDefault
  End Function

  ''' <summary>
  ''' Same search as Find but gathers every matching row; when nothing matches the result is an
  ''' empty list, not Nothing.
  ''' </summary>
  Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderEmployeeHistoryView)) As List(Of OrderEmployeeHistoryView)
    _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderEmployeeHistoryView))")
    If Match Is Nothing Then
      Throw New ArgumentNullException("Match")
    End If

    Dim list As OrderEmployeeHistoryViewList = Expand()
    ' ToList builds a new List, so adding to or removing from the result does not change this
    ' collection.
    Return list.Select(Of OrderEmployeeHistoryView)(Function(obj) CType(obj, OrderEmployeeHistoryView)).Where(Function(obj) Match(obj)).ToList
  End Function

  ''' <summary>
  ''' Each Expand overload only logs and returns the base result typed as this list; the base call
  ''' does all the work.
  ''' </summary>
  Public Overloads Function Expand() As OrderEmployeeHistoryViewList
    _logger.Debug(BusinessContext, "Executing Expand()")

    Return MyBase.Expand()
  End Function

  ''' <summary>
  ''' Passes the new filter to the base Expand; how the filter is applied is decided there.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter) As OrderEmployeeHistoryViewList
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

    Return MyBase.Expand(newFilter)
  End Function

  ''' <summary>
  ''' The append flag is passed through untouched to the base Expand.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderEmployeeHistoryViewList
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

    Return MyBase.Expand(newFilter, append)
  End Function

  ''' <summary>
  ''' Loads the rows matching one order line: the four arguments are exactly the four properties
  ''' that InitializeSchema marks with KeyPosition 1 to 4. OrderLineNumber is Decimal to match the
  ''' Decimal type declared for that property in the schema.
  ''' </summary>
  Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal RecordType As String, ByVal OrderLineNumber As Decimal, ByVal OpenBalance As String)
    _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal RecordType As String,ByVal OrderLineNumber As Decimal,ByVal OpenBalance As String)")

    ' Reset clears criteria left from earlier calls; without it a second Fill would also carry the
    ' previous order's criteria.
    Filter.Reset()
    ' Each criterion is keyed by the schema property Name, not by the view column, e.g.
    ' "OrderNumber" rather than ORDER_NO.
    Filter.Add("OrderNumber", OrderNumber)
    Filter.Add("RecordType", RecordType)
    Filter.Add("OrderLineNumber", OrderLineNumber)
    Filter.Add("OpenBalance", OpenBalance)

    ' The parameterless base Fill performs the load using the Filter just built.
    Fill()

  End Sub

  ''' <summary>
  ''' Returns the position of the added row, computed after the add as Count - 1; with 4 rows,
  ''' adding one makes Count 5 and returns 4, which holds only while the base appends to the end.
  ''' </summary>
  Public Overridable Overloads Function Add(ByVal Item As OrderEmployeeHistoryView) As Integer
    _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderEmployeeHistoryView)")

    MyBase.Add(Item)
    Return MyBase.Count - 1
  End Function


  ''' <summary>
  ''' Lets the base create and add a new row and returns it converted to OrderEmployeeHistoryView.
  ''' </summary>
  Public Overridable Overloads Function Add() As OrderEmployeeHistoryView
    _logger.Debug(BusinessContext, "Executing Add()")

    Return MyBase.Add()
  End Function

  ''' <summary>
  ''' Removal is delegated entirely to the base collection; this override only adds logging.
  ''' </summary>
  Public Overridable Sub Remove(ByVal Item As OrderEmployeeHistoryView)
    _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderEmployeeHistoryView)")
    MyBase.Remove(Item)
  End Sub


  ''' <summary>
  ''' Initialize the Structure that represents the metadata pertaining to the attributes and properties of the current class
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")

    ' A new Schema is built on every call and only registered through Schemas.Add at the end, so
    ' properties added before that point are not yet visible to the collection.
    Dim objSchema As Schema = New Schema

    ' An explicit full name wins; otherwise the name comes from _List, which InitializeClass must
    ' already have set or FullName fails on Nothing.
    If Not String.IsNullOrEmpty(strFullName) Then
      objSchema.Name = strFullName
    Else
      objSchema.Name = _List.FullName
    End If

    ' Same pattern for the caption: an empty or Nothing argument falls back to the fixed caption.
    If Not String.IsNullOrEmpty(strItemCaption) Then
      objSchema.ItemCaption = strItemCaption
    Else
      objSchema.ItemCaption = "Order Employee History View"
    End If
    ' Rows come from a database view, and DatabaseObjectType records that the object is a view
    ' rather than a table.
    objSchema.TableName = "ORD_EMPLOYEE_ORDER_HISTORY_VW"
    ' Turns on the primary search group for this schema; the base framework decides what that
    ' means for searches.
    objSchema.UsePrimarySearchGroup = True
    objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View


    'Property: ActualTotalAmount
    Dim objActualTotalAmount as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Each block below follows one pattern: Name must match the property on
    ' OrderEmployeeHistoryView, ColumnName the view column, Type the .NET type and TypeRef the
    ' database type, with limits set only where given.
    With objActualTotalAmount
        .Name = "ActualTotalAmount"
        .ColumnName = "ACTUAL_TOTAL_AMOUNT"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Actual Total Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
    End With
    objSchema.Add(objActualTotalAmount)

    'Property: AdvContractID ContractID
    Dim objAdvContractID As New LongValuePropertyInfo
    ' Int64 property limited to 0 through 999,999,999,999 (twelve digits), so negative contract
    ' IDs fall outside the declared range.
    With objAdvContractID
        .Name = "AdvContractID"
        .ColumnName = "ADV_CONTRACT_ID"
        .Type = GetType(System.Int64)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Contract ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Public
        .MinValue = CType(0, Int64)
        .MaxValue = CType(999999999999, Int64)
    End With
    objSchema.Add(objAdvContractID)

    'Property: BalLessDefinitionReceipt
    Dim objBalLessDefinitionReceipt as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Property name and column abbreviation differ, BAL_LESS_DEF_RCPT maps to
    ' BalLessDefinitionReceipt, so searching for either name alone misses the other.
    With objBalLessDefinitionReceipt
        .Name = "BalLessDefinitionReceipt"
        .ColumnName = "BAL_LESS_DEF_RCPT"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Balance Less Deferred Receipt"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
    End With
    objSchema.Add(objBalLessDefinitionReceipt)

    'Property: BillLabelName
    Dim objBillLabelName as StringValuePropertyInfo = new StringValuePropertyInfo
    ' No MinLength or MaxLength is set here, unlike ActualTotalAmount, so the schema declares no
    ' length limit for this name.
    With objBillLabelName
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
    End With
    objSchema.Add(objBillLabelName)

    'Property: BillMasterCustomerId
    Dim objBillMasterCustomerId as StringValuePropertyInfo = new StringValuePropertyInfo
    ' MaxLength is not fixed but read from the cached CUS application parameter
    ' CUSTOMER_ID_LENGTH, through a new BusinessContext each time the schema is built; CInt throws
    ' if the cached value is not numeric.
    With objBillMasterCustomerId
        .Name = "BillMasterCustomerId"
        .ColumnName = "BILL_MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Bill-To ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
    End With
    objSchema.Add(objBillMasterCustomerId)

    'Property: BillSubCustomerId SubId
    Dim objBillSubCustomerId as IntegerValuePropertyInfo = new IntegerValuePropertyInfo
    ' Integer limited to -999 through 999; ShipSubCustomerId below uses the same range and
    ' caption.
    With objBillSubCustomerId
        .Name = "BillSubCustomerId"
        .ColumnName = "BILL_SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Sub ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = AccessModifiers.Public
        .MinValue = CType(-999, Integer)
        .MaxValue = 999
    End With
    objSchema.Add(objBillSubCustomerId)

    'Property: CustomerName
    Dim objCustomerName as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Maps to column LABEL_NAME, not to a CUSTOMER_NAME column, and is the only property here with
    ' no Caption.
    With objCustomerName
        .Name = "CustomerName"
        .ColumnName = "LABEL_NAME"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objCustomerName)

    'Property: CycleBeginDate
    Dim objCycleBeginDate as DateValuePropertyInfo = new DateValuePropertyInfo
    ' Declared as datetime, while InvoiceDate uses date; both are typed as .NET Date.
    With objCycleBeginDate
        .Name = "CycleBeginDate"
        .ColumnName = "CYCLE_BEGIN_DATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Cycle Begin Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objCycleBeginDate)

    'Property: EmployerMasterCustomerId
    Dim objEmployerMasterCustomerId as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Uses the same CUSTOMER_ID_LENGTH parameter for MaxLength as the bill-to and ship-to IDs but
    ' sets no MinLength and is not required.
    With objEmployerMasterCustomerId
        .Name = "EmployerMasterCustomerId"
        .ColumnName = "EMPLOYER_MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Employe rMaster Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = AccessModifiers.Public
        .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
    End With
    objSchema.Add(objEmployerMasterCustomerId)

    'Property: EmployerName
    Dim objEmployerName as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Employer name is capped at 50 characters.
    With objEmployerName
        .Name = "EmployerName"
        .ColumnName = "EMPLOYER_NAME"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Employer Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MaxLength = 50
    End With
    objSchema.Add(objEmployerName)

    'Property: EmployerSubCustomerId
    Dim objEmployerSubCustomerId as IntegerValuePropertyInfo = new IntegerValuePropertyInfo
    ' Unlike the bill-to and ship-to sub IDs, no range or required flag is set for this one.
    With objEmployerSubCustomerId
        .Name = "EmployerSubCustomerId"
        .ColumnName = "EMPLOYER_SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Employer Sub Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objEmployerSubCustomerId)

    'Property: FulfillStatusCode
    Dim objFulfillStatusCode as StringValuePropertyInfo = new StringValuePropertyInfo
    ' The code and its description both carry the caption "Fulfill Status", so captions alone
    ' cannot tell them apart.
    With objFulfillStatusCode
        .Name = "FulfillStatusCode"
        .ColumnName = "FULFILL_STATUS_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fulfill Status"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objFulfillStatusCode)


    'Property: FulfillStatusDescription
    Dim objFulfillStatusDescription as StringValuePropertyInfo = new StringValuePropertyInfo
    With objFulfillStatusDescription
        .Name = "FulfillStatusDescription"
        .ColumnName = "FULFILL_STATUS_DESC"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fulfill Status"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
    End With
    objSchema.Add(objFulfillStatusDescription)

    'Property: InvoiceDate
    Dim objInvoiceDate as DateValuePropertyInfo = new DateValuePropertyInfo
    ' Date-only TypeRef, unlike OrderDate and CycleBeginDate.
    With objInvoiceDate
        .Name = "InvoiceDate"
        .ColumnName = "INVOICE_DATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Invoice Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "date"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objInvoiceDate)

    'Property: InvoiceNumber
    Dim objInvoiceNumber as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Capped at 10 characters, the same length as OrderNumber.
    With objInvoiceNumber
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
    objSchema.Add(objInvoiceNumber)


    '     Property: IsDonation
    Dim objIsDonationFlag as BooleanValuePropertyInfo = new BooleanValuePropertyInfo
    ' Booleans are stored with the YES_NO TypeRef and default to False; property name
    ' IsDonationFlag maps to column DONATION_FLAG.
    With objIsDonationFlag
        .Name = "IsDonationFlag"
        .ColumnName = "DONATION_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Is a Donation"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = False
    End With
    objSchema.Add(objIsDonationFlag)


    '     Property: IssuesArchivedFlag
    Dim objIssuesArchived as BooleanValuePropertyInfo = new BooleanValuePropertyInfo
    ' Same Boolean pattern, defaulting to False.
    With objIssuesArchived
        .Name = "IssuesArchivedFlag"
        .ColumnName = "ISSUES_ARCHIVED_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Issues Archived"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = False
    End With
    objSchema.Add(objIssuesArchived)

    'Property: LineStatusCode
    Dim objLineStatusCode as StringValuePropertyInfo = new StringValuePropertyInfo
    ' As with fulfill status, the code and its description share the caption "Line Status".
    With objLineStatusCode
        .Name = "LineStatusCode"
        .ColumnName = "LINE_STATUS_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Line Status"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objLineStatusCode)


    'Property: LineStatusDescription
    Dim objLineStatusDescription as StringValuePropertyInfo = new StringValuePropertyInfo
    With objLineStatusDescription
        .Name = "LineStatusDescription"
        .ColumnName = "LINE_STATUS_DESC"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Line Status"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
    End With
    objSchema.Add(objLineStatusDescription)


    'Property: OpenBalance
    Dim objOpenBalance as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Third key position: a varchar of up to 8000 characters, part of the four-part key that Fill
    ' filters on.
    With objOpenBalance
        .Name = "OpenBalance"
        .ColumnName = "OPEN_BALANCE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Open Balance"
        .IsValueType = True
        .KeyPosition = 3
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
    End With
    objSchema.Add(objOpenBalance)

    'Property: OrderDate
    Dim objOrderDate as DateValuePropertyInfo = new DateValuePropertyInfo
    ' Required datetime.
    With objOrderDate
        .Name = "OrderDate"
        .ColumnName = "ORDER_DATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Date"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objOrderDate)

    'Property: OrderLineNumber
    Dim objOrderLineNumber as DecimalValuePropertyInfo = new DecimalValuePropertyInfo
    ' Second key position, Decimal limited to -999 through 999; this is why Fill takes
    ' OrderLineNumber as Decimal.
    With objOrderLineNumber
        .Name = "OrderLineNumber"
        .ColumnName = "ORDER_LINE_NO"
        .Type = GetType(Decimal)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Line"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = AccessModifiers.Public
        .MinValue = CType(-999, Decimal)
        .MaxValue = CType(999, Decimal)
    End With
    objSchema.Add(objOrderLineNumber)

    'Property: OrderNumber
    Dim objOrderNumber as StringValuePropertyInfo = new StringValuePropertyInfo
    ' First key position, required, at most 10 characters.
    With objOrderNumber
        .Name = "OrderNumber"
        .ColumnName = "ORDER_NO"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Number"
        .IsValueType = True
        .IsRequired = true
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORDER_NO"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 10
    End With
    objSchema.Add(objOrderNumber)


    '      Property: OrderQuantity
    Dim objOrderQuantity as LongValuePropertyInfo = new LongValuePropertyInfo
    ' Column name is lower case here, unlike every other column; the range of plus or minus
    ' 9,999,999,999 exceeds Integer, which is why the property is Long, and the default is 0.
    With objOrderQuantity
        .Name = "OrderQuantity"
        .ColumnName = "order_qty"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Quantity"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "QUANTITY"
        .AccessModifier = AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = -9999999999
        .MaxValue = 9999999999
    End With
    objSchema.Add(objOrderQuantity)

    'Property: OrderStatusCode
    Dim objOrderStatusCode as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Status code only; the view supplies no matching description column for order status.
    With objOrderStatusCode
        .Name = "OrderStatusCode"
        .ColumnName = "ORDER_STATUS_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Status"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objOrderStatusCode)

    'Property: OrganizationId
    Dim objOrganizationId as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Organization and organization unit IDs are both required, typed ORG and capped at 8
    ' characters.
    With objOrganizationId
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
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
    End With
    objSchema.Add(objOrganizationId)

    'Property: OrganizationUnitId
    Dim objOrganizationUnitId as StringValuePropertyInfo = new StringValuePropertyInfo
    With objOrganizationUnitId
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
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
    End With
    objSchema.Add(objOrganizationUnitId)

    'Property: ParentProduct
    Dim objParentProduct as StringValuePropertyInfo = new StringValuePropertyInfo
    ' ParentProduct and ProductCode share TypeRef PRODUCT_CODE and the 24-character limit.
    With objParentProduct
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
    objSchema.Add(objParentProduct)

    'Property: ProductCode
    Dim objProductCode as StringValuePropertyInfo = new StringValuePropertyInfo
    With objProductCode
        .Name = "ProductCode"
        .ColumnName = "PRODUCT_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Product Code"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "PRODUCT_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
    End With
    objSchema.Add(objProductCode)

    'Property: ProductId
    Dim objProductId as LongValuePropertyInfo = new LongValuePropertyInfo
    ' Same 0 through 999,999,999,999 Int64 range as AdvContractID.
    With objProductId
        .Name = "ProductId"
        .ColumnName = "PRODUCT_ID"
        .Type = GetType(System.Int64)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Product ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Public
        .MinValue = CType(0, Int64)
        .MaxValue = CType(999999999999, Int64)
    End With
    objSchema.Add(objProductId)

    'Property: ProductTypeCode
    Dim objProductTypeCode as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Code only; the matching description follows as a separate property.
    With objProductTypeCode
        .Name = "ProductTypeCode"
        .ColumnName = "PRODUCT_TYPE_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Product Type"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objProductTypeCode)

    'Property: ProductTypeDescription
    Dim objProductTypeDescription as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Caption is "ProductType" without a space, unlike the code's "Product Type".
    With objProductTypeDescription
        .Name = "ProductTypeDescription"
        .ColumnName = "PRODUCT_TYPE_DESC"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "ProductType"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
    End With
    objSchema.Add(objProductTypeDescription)


    'Property: RateCode
    Dim objRateCode as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Required with a 24-character cap but no MinLength, unlike RateStructure below.
    With objRateCode
        .Name = "RateCode"
        .ColumnName = "RATE_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "RateCode"
        .IsValueType = True
        .IsRequired = true
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .MaxLength = 24
    End With
    objSchema.Add(objRateCode)

    '     Property: RateStructure
    Dim objRateStructure As StringValuePropertyInfo = New StringValuePropertyInfo
    ' Required code, 0 to 24 characters.
    With objRateStructure
        .Name = "RateStructure"
        .ColumnName = "RATE_STRUCTURE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Rate Structure"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
    End With
    objSchema.Add(objRateStructure)


    'Property: RecordType
    Dim objRecordType as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Fourth key position, a single char, and the only property in this schema marked as available
    ' for advanced search.
    With objRecordType
        .Name = "RecordType"
        .ColumnName = "RECORD_TYPE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Record Type"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 4
        .IsAvailableforAdvancedSearch = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "char"
        .AccessModifier = AccessModifiers.Public
        .MaxLength = 1
    End With
    objSchema.Add(objRecordType)

    'Property: ShipMasterCustomerId
    Dim objShipMasterCustomerId as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Ship-to ID takes MaxLength from the same cached CUSTOMER_ID_LENGTH parameter as the bill-to
    ' ID, read again for this property.
    With objShipMasterCustomerId
        .Name = "ShipMasterCustomerId"
        .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Ship-To ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
    End With
    objSchema.Add(objShipMasterCustomerId)

    'Property: ShipSubCustomerId
    Dim objShipSubCustomerId as IntegerValuePropertyInfo = new IntegerValuePropertyInfo
    ' Same -999 through 999 range and "Sub ID" caption as BillSubCustomerId.
    With objShipSubCustomerId
        .Name = "ShipSubCustomerId"
        .ColumnName = "SHIP_SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Sub ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = AccessModifiers.Public
        .MinValue = CType(-999, Integer)
        .MaxValue = 999
    End With
    objSchema.Add(objShipSubCustomerId)

    'Property: ShortName
    Dim objShortName as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Caption reads "Product Name" although the property is ShortName; capped at 50 characters.
    With objShortName
        .Name = "ShortName"
        .ColumnName = "SHORT_NAME"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Product Name"
        .IsValueType = True
        .IsRequired = true
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "MEDIUM_DESCRIPTION"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 50
    End With
    objSchema.Add(objShortName)

    'Property: Subsystem
    Dim objSubsystem as StringValuePropertyInfo = new StringValuePropertyInfo
    ' Required subsystem code of at most 4 characters.
    With objSubsystem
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
    objSchema.Add(objSubsystem)

    ' Registering the finished schema makes all the property metadata above available to the
    ' collection.
    Schemas.Add(objSchema)
    _logger.Debug("Exiting InitializeSchema")
  End Sub

  ''' <summary>
  ''' Returns property descriptors for the resolved item type: if that type has a public static
  ''' PropertyDescriptors method, inherited ones included through FlattenHierarchy, its result is
  ''' used; otherwise TypeDescriptor.GetProperties describes the type.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
    Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderEmployeeHistoryView))
    Dim objMethodInfo As MethodInfo = apiType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
    If objMethodInfo IsNot Nothing Then
      ' Invoke is given Nothing as target because the method is static, and Nothing as arguments,
      ' so it suits a method with no parameters.
      Return objMethodInfo.Invoke(Nothing, Nothing)
    Else
      ' Fallback when no such method exists: standard component-model descriptors built from the
      ' type's public properties.
      Return TypeDescriptor.GetProperties(apiType)
    End If
  End Function

End Class
End Namespace
