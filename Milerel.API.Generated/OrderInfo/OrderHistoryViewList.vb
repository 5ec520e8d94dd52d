' Holds a bindable, serializable collection of order-history view rows and builds the schema that
' maps each row's properties onto the columns of the ORD_ORDER_HISTORY_VW database view. Loading,
' storage and expansion are left to the base collection. InitializeClass records the list and item
' types, and InitializeSchema builds the column schema. The typed members wrap base members so
' they take and return OrderHistoryView and OrderHistoryViewList. Fill puts the four key values
' into Filter and then calls the parameterless Fill, while Find and FindAll search whatever Expand
' returns. The default schema name comes from _List, so InitializeClass has to set _List before
' InitializeSchema falls back to it.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

''' <summary>
''' Serializable lets the collection be serialized, which the SerializationInfo constructor below
''' works with. Bindable and ListBindable mark the class for component-model data binding as a list.
''' Description supplies the name the designer shows for the type.
''' </summary>
<Serializable(), Description("OrderHistoryViewList"), Bindable(True), ListBindable(True)> _
Public Class OrderHistoryViewList
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance of the class. The Initialize methods log without a
    ''' BusinessContext, while the public members pass BusinessContext with each message.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Forwards to the base constructor with no arguments and adds no setup of its own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers unchanged to the base
    ''' constructor; this class does not read them again.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

#Region "Constructors"

    ' You can modify this constructor to fit your needs
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' Ties the list to a name and a parent business object; both go straight to the base
        ' constructor.
        MyBase.New(Name, ParentObject)
    End Sub

    'This function is required for remoting on the client
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The base class reads the stored state from info; this constructor restores no fields of
        ' its own.
        MyBase.New(info, context)
    End Sub

    ' You can modify this function to fit your needs
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Name must not be Nothing here, because its Length is read directly. Only an empty Name
        ' is replaced, so a non-empty name set earlier, for example through a constructor, is
        ' kept.
        If Name.Length = 0 Then
            Name = "OrderHistoryViewList"
        End If
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
        ' InitializeSchema uses _List.FullName as the default schema name, so this assignment must
        ' happen before that fallback is taken.
        _List = GetType(OrderHistoryViewList)  'Get the type of this class
        ' The app maps the declared type to the type it actually uses. Keeping both fields lets
        ' the declared type and the resolved type differ.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        ' _Item and _ItemType repeat the same pairing for the element type, OrderHistoryView,
        ' which the typed members below cast to.
        _Item = GetType(OrderHistoryView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Shadows hides the base indexer, so code holding a BusinessObjectCollection reference still
    ''' gets the base version. An out-of-range index returns Nothing instead of throwing: with Count
    ''' = 3, indexes 0 to 2 return elements, while -1 and 3 return Nothing. Callers must check the
    ''' result for Nothing.
    ''' </summary>
    Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As OrderHistoryView
        Get
            ' And evaluates both comparisons, and if either is false control goes to the Nothing
            ' branch.
            If nIndex >= 0 And nIndex < MyBase.Count Then
                ' CType throws InvalidCastException if the stored element is not an
                ' OrderHistoryView.
                Return CType(MyBase.Item(nIndex), OrderHistoryView)
            Else
                Return Nothing
            End If
        End Get
    End Property


#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns the first element of the expanded list that Match accepts, or Nothing when none
    ''' does. A null Match throws ArgumentNullException before Expand is called.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of OrderHistoryView)) As OrderHistoryView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderHistoryView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' The search runs over the list Expand returns, not over this instance's items directly.
        Dim list = Expand()
        ' Select and Where are lazy, and FirstOrDefault stops at the first match. As a result,
        ' elements after the match are never cast or passed to Match.
        Return list.Select(Function(obj) CType(obj, OrderHistoryView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Works like Find but collects every match into a new List, in the order Expand yields them.
    ''' When nothing matches it returns an empty List, never Nothing.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderHistoryView)) As List(Of OrderHistoryView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderHistoryView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim list = Expand()
        ' ToList forces every element of the expanded list through the cast and the predicate. Any
        ' element that is not an OrderHistoryView throws InvalidCastException.
        Return list.Select(Function(obj) CType(obj, OrderHistoryView)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload calls the base Expand with the same arguments and casts the result to
    ''' OrderHistoryViewList. CType throws InvalidCastException if the base returns another
    ''' collection type. Because these overloads use Shadows, they are only reached through an
    ''' OrderHistoryViewList reference.
    ''' </summary>
    Public Shadows Function Expand() As OrderHistoryViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), OrderHistoryViewList)
    End Function

    ''' <summary>
    ''' Passes newFilter through unchanged; the base Expand decides how it is applied.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter) As OrderHistoryViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), OrderHistoryViewList)
    End Function

    ''' <summary>
    ''' Hands append to the base as given; this overload adds only the cast and the log line.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As OrderHistoryViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), OrderHistoryViewList)
    End Function

    ''' <summary>
    ''' Loads rows by the four key values. The Filter is reset, one criterion is added per key
    ''' property, and only then does the parameterless Fill run, so the criteria are in place before
    ''' loading. Example: Fill("1000", "A", 1D, 0D) adds OrderNumber = "1000", RecordType = "A",
    ''' OrderLineNumber = 1 and OpenBalance = 0.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal RecordType As String, ByVal OrderLineNumber As Decimal, ByVal OpenBalance As Decimal)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal RecordType As String,ByVal OrderLineNumber As Decimal,ByVal OpenBalance As Decimal)")
        Filter.Reset()
        ' The criterion names match the Name values set in InitializeSchema, not the column names
        ' (OrderNumber's column is ORDER_NO), so the two places must stay in step.
        Filter.Add("OrderNumber", OrderNumber)
        Filter.Add("RecordType", RecordType)
        Filter.Add("OrderLineNumber", OrderLineNumber)
        Filter.Add("OpenBalance", OpenBalance)
        ' This calls the parameterless overload. Declaring this method with Overloads rather than
        ' Shadows keeps that base overload visible beside the four-argument one.
        Fill()
    End Sub

    ''' <summary>
    ''' Adds an existing item and returns Count - 1. After adding to a list that held 4 items, Count
    ''' is 5 and the result is 4, which is the new item's index when the base Add appends at the
    ''' end.
    ''' </summary>
    Public Overridable Function Add(ByVal Item As OrderInfo.OrderHistoryView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderHistoryView)")
        MyBase.Add(Item)
        Return Count() - 1
    End Function

    Public Overridable Function Add() As OrderHistoryView
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The element returned by the parameterless base Add is cast to OrderHistoryView. The cast
        ' throws InvalidCastException if the base returns another type.
        Return CType(MyBase.Add(), OrderHistoryView)
    End Function

    ''' <summary>
    ''' Hands the item to the base Remove, which decides what happens when the item is not in the
    ''' list.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As OrderInfo.OrderHistoryView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderHistoryView)")
        MyBase.Remove(Item)
    End Sub

#End Region

#Region "Schema"

    ' You can modify this fubction to fit your needs
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        ' A new Schema is built on each call and joins Schemas only at the end, so every property
        ' must be added before that final step.
        Dim objSchema As Schema = New Schema
        ' String.IsNullOrEmpty treats Nothing and "" alike. An omitted argument therefore falls
        ' back to _List.FullName, the full type name of OrderHistoryViewList.
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName 'Get the name of the associated List Class
        End If
        ' The caption follows the same rule: with no argument, the item caption is "Order History
        ' View".
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Order History View" 'Replace this with a caption to be associated with an Item
        End If
        ' Each property added below ties its Name, the identifier used by Filter and by binding,
        ' to a ColumnName of this view. Caption is the display label.
        objSchema.TableName = "ORD_ORDER_HISTORY_VW" 'Replace this with a table in the database
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View
        ' Every property in this schema has PropertyType Value, IsValueType True,
        ' IsNumberGeneratedUpfront False, Unicode False and a Public AccessModifier. They differ
        ' in column, .NET type, caption, required flag, key position, default and limits.
        Dim objActualTotalAmount As New DecimalValuePropertyInfo 'You can modify these to fit your needs
        With objActualTotalAmount
            .Name = "ActualTotalAmount"
            .ColumnName = "ACTUAL_TOTAL_AMOUNT"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Actual Total Amount"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objActualTotalAmount)
        Dim objAdvContractID As New LongValuePropertyInfo
        With objAdvContractID
            .Name = "AdvContractID"
            .ColumnName = "ADV_CONTRACT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Contract ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinValue = 0
            ' Twelve nines, 999,999,999,999, is far past Int32's maximum of 2,147,483,647, so this
            ' range needs the Long type. ProductId uses the same bounds.
            .MaxValue = 999999999999
        End With
        objSchema.Add(objAdvContractID)
        Dim objBalLessDefinitionReceipt As New DecimalValuePropertyInfo 'You can modify these to fit your needs
        With objBalLessDefinitionReceipt
            .Name = "BalLessDefinitionReceipt"
            .ColumnName = "BAL_LESS_DEF_RCPT"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Balance Less Deferred Receipt"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objBalLessDefinitionReceipt)
        Dim objBillLabelName As New StringValuePropertyInfo
        With objBillLabelName
            .Name = "BillLabelName"
            .ColumnName = "BILL_LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Bill Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objBillLabelName)
        Dim objBillMasterCustomerId As New StringValuePropertyInfo
        With objBillMasterCustomerId
            .Name = "BillMasterCustomerId"
            .ColumnName = "BILL_MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Bill-To ID"
            .IsValueType = True
            ' Properties set IsRequired one by one, and those without the line, such as the
            ' amounts and status codes, keep the base default.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            ' The upper length is read while the schema is built, from the cached CUS /
            ' CUSTOMER_ID_LENGTH application parameter under a fresh BusinessContext. CInt throws
            ' if the value cannot be converted to an integer, which ends InitializeSchema before
            ' Schemas.Add. ShipMasterCustomerId repeats the same lookup.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        objSchema.Add(objBillMasterCustomerId)
        Dim objBillSubCustomerId As New IntegerValuePropertyInfo
        With objBillSubCustomerId
            .Name = "BillSubCustomerId"
            .ColumnName = "BILL_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            ' Sub-customer IDs range from -999 to 999. The ship-to sub ID uses the same bounds.
            .MinValue = -999
            .MaxValue = 999
        End With
        objSchema.Add(objBillSubCustomerId)
        Dim objCustomerName As New StringValuePropertyInfo
        With objCustomerName
            .Name = "CustomerName"
            ' Name and column differ here: CustomerName reads LABEL_NAME. No Caption is set, so it
            ' keeps the base default.
            .ColumnName = "LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objCustomerName)
        Dim objCycleBeginDate As New DateValuePropertyInfo 'You can modify these to fit your needs
        With objCycleBeginDate
            .Name = "CycleBeginDate"
            .ColumnName = "CYCLE_BEGIN_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cycle Begin Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objCycleBeginDate)
        Dim objEmployerName As New StringValuePropertyInfo
        With objEmployerName
            .Name = "EmployerName"
            .ColumnName = "EMPLOYER_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Employer Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            ' EmployerName caps the length at 50 but, unlike most string properties here, sets no
            ' MinLength.
            .MaxLength = 50
        End With
        objSchema.Add(objEmployerName)
        Dim objFulfillStatusCode As New StringValuePropertyInfo
        With objFulfillStatusCode
            .Name = "FulfillStatusCode"
            .ColumnName = "FULFILL_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fulfill Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objFulfillStatusCode)
        Dim objFulfillStatusDescription As New StringValuePropertyInfo
        With objFulfillStatusDescription
            .Name = "FulfillStatusDescription"
            .ColumnName = "FULFILL_STATUS_DESC"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fulfill Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            ' FulfillStatusDescription and FulfillStatusCode share the caption "Fulfill Status",
            ' so the labels alone cannot tell them apart. The same is true of the two "Line
            ' Status" properties, the two "Sub ID" properties, and ShortName versus ProductName.
            .MaxLength = 8000
        End With
        objSchema.Add(objFulfillStatusDescription)
        Dim objInvoiceDate As New DateValuePropertyInfo 'You can modify these to fit your needs
        With objInvoiceDate
            .Name = "InvoiceDate"
            .ColumnName = "INVOICE_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Invoice Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "date"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objInvoiceDate)
        Dim objInvoiceNumber As New StringValuePropertyInfo
        With objInvoiceNumber
            .Name = "InvoiceNumber"
            .ColumnName = "INVOICE_NO"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Invoice Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "INVOICE_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = 10
        End With
        objSchema.Add(objInvoiceNumber)
        Dim objIsDonationFlag As New BooleanValuePropertyInfo
        With objIsDonationFlag
            .Name = "IsDonationFlag"
            .ColumnName = "DONATION_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Is a Donation"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            ' Both Boolean flags use the YES_NO type reference and default to False.
            .DefaultValue = False
        End With
        objSchema.Add(objIsDonationFlag)
        Dim objIssuesArchivedFlag As New BooleanValuePropertyInfo
        With objIssuesArchivedFlag
            .Name = "IssuesArchivedFlag"
            .ColumnName = "ISSUES_ARCHIVED_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Issues Archived"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .DefaultValue = False
        End With
        objSchema.Add(objIssuesArchivedFlag)
        Dim objLineBalance As New DecimalValuePropertyInfo 'You can modify these to fit your needs
        With objLineBalance
            .Name = "LineBalance"
            .ColumnName = "LINE_BALANCE"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line Balance"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objLineBalance)
        Dim objLineStatusCode As New StringValuePropertyInfo
        With objLineStatusCode
            .Name = "LineStatusCode"
            .ColumnName = "LINE_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objLineStatusCode)
        Dim objLineStatusDescription As New StringValuePropertyInfo
        With objLineStatusDescription
            .Name = "LineStatusDescription"
            .ColumnName = "LINE_STATUS_DESC"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = 8000
        End With
        objSchema.Add(objLineStatusDescription)
        Dim objOpenBalance As New DecimalValuePropertyInfo 'You can modify these to fit your needs
        With objOpenBalance
            .Name = "OpenBalance"
            .ColumnName = "OPEN_BALANCE"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "OpenBalance"
            .IsValueType = True
            ' Of the four key properties, OpenBalance is the one not marked IsRequired, and it is
            ' the only Decimal amount among them.
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objOpenBalance)
        Dim objOrderDate As New DateValuePropertyInfo 'You can modify these to fit your needs
        With objOrderDate
            .Name = "OrderDate"
            .ColumnName = "ORDER_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objOrderDate)
        Dim objOrderLineNumber As New DecimalValuePropertyInfo 'You can modify these to fit your needs
        With objOrderLineNumber
            .Name = "OrderLineNumber"
            .ColumnName = "ORDER_LINE_NO"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            ' OrderLineNumber is a Decimal but is bounded to -999..999, the same bounds as the
            ' sub-customer IDs. Fill takes it as a Decimal to match.
            .MinValue = -999
            .MaxValue = 999
        End With
        objSchema.Add(objOrderLineNumber)
        Dim objOrderNumber As New StringValuePropertyInfo
        With objOrderNumber
            .Name = "OrderNumber"
            .ColumnName = "ORDER_NO"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsRequired = True
            ' OrderNumber, OrderLineNumber, OpenBalance and RecordType hold key positions 1 to 4.
            ' Fill filters on exactly these four properties.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "ORDER_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = 10
        End With
        objSchema.Add(objOrderNumber)
        Dim objOrderQuantity As New LongValuePropertyInfo 'You can modify these to fit your needs
        With objOrderQuantity
            .Name = "OrderQuantity"
            ' This column name is written in lower case, unlike every other column name in this
            ' schema.
            .ColumnName = "order_qty"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .DefaultValue = 0
            .MinValue = -9999999999
            ' Ten nines, 9,999,999,999, exceed Int32's 2,147,483,647, so these bounds need the
            ' Long type. The DefaultValue of 0 lies inside them.
            .MaxValue = 9999999999
        End With
        objSchema.Add(objOrderQuantity)
        Dim objOrderStatusCode As New StringValuePropertyInfo
        With objOrderStatusCode
            .Name = "OrderStatusCode"
            .ColumnName = "ORDER_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objOrderStatusCode)
        Dim objOrganizationId As New StringValuePropertyInfo
        With objOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            ' Organization and unit IDs are both capped at 8 characters and share the ORG type
            ' reference.
            .MaxLength = 8
        End With
        objSchema.Add(objOrganizationId)
        Dim objOrganizationUnitId As New StringValuePropertyInfo
        With objOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = 8
        End With
        objSchema.Add(objOrganizationUnitId)
        Dim objParentProduct As New StringValuePropertyInfo
        With objParentProduct
            .Name = "ParentProduct"
            .ColumnName = "PARENT_PRODUCT"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            ' ParentProduct and ProductCode share the PRODUCT_CODE type reference and a
            ' 24-character limit.
            .MaxLength = 24
        End With
        objSchema.Add(objParentProduct)
        Dim objProductCode As New StringValuePropertyInfo
        With objProductCode
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = 24
        End With
        objSchema.Add(objProductCode)
        Dim objProductId As New LongValuePropertyInfo
        With objProductId
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(objProductId)
        Dim objProductTypeCode As New StringValuePropertyInfo
        With objProductTypeCode
            .Name = "ProductTypeCode"
            .ColumnName = "PRODUCT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Type"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objProductTypeCode)
        Dim objProductTypeDescription As New StringValuePropertyInfo
        With objProductTypeDescription
            .Name = "ProductTypeDescription"
            .ColumnName = "PRODUCT_TYPE_DESC"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "ProductType"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
        End With
        objSchema.Add(objProductTypeDescription)
        Dim objRateCode As New StringValuePropertyInfo 'You can modify these to fit your needs
        With objRateCode
            .Name = "RateCode"
            .ColumnName = "RATE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "RateCode"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MaxLength = 24
        End With
        objSchema.Add(objRateCode)
        Dim objRateStructure As New StringValuePropertyInfo 'You can modify these to fit your needs
        With objRateStructure
            .Name = "RateStructure"
            .ColumnName = "RATE_STRUCTURE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Rate Structure"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = 24
        End With
        objSchema.Add(objRateStructure)
        Dim objRecordType As New StringValuePropertyInfo
        With objRecordType
            .Name = "RecordType"
            .ColumnName = "RECORD_TYPE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "RecordType"
            .IsValueType = True
            .IsRequired = True
            ' The only property here marked for advanced search.
            .KeyPosition = 4
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "char"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            ' RecordType holds a single character (type char, MaxLength 1). A RecordType passed to
            ' Fill that is longer than one character falls outside this declared limit.
            .MaxLength = 1
        End With
        objSchema.Add(objRecordType)
        Dim objShipMasterCustomerId As New StringValuePropertyInfo
        With objShipMasterCustomerId
            .Name = "ShipMasterCustomerId"
            .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ship-To ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        objSchema.Add(objShipMasterCustomerId)
        Dim objShipSubCustomerId As New IntegerValuePropertyInfo
        With objShipSubCustomerId
            .Name = "ShipSubCustomerId"
            .ColumnName = "SHIP_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinValue = -999
            .MaxValue = 999
        End With
        objSchema.Add(objShipSubCustomerId)
        Dim objShortName As New StringValuePropertyInfo
        With objShortName
            .Name = "ShortName"
            .ColumnName = "SHORT_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            .MaxLength = 50
        End With
        objSchema.Add(objShortName)
        Dim objSubsystem As New StringValuePropertyInfo
        With objSubsystem
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            ' Subsystem is capped at 4 characters.
            .MaxLength = 4
        End With
        objSchema.Add(objSubsystem)
        Dim objProductName As New StringValuePropertyInfo
        With objProductName
            .Name = "ProductName"
            .ColumnName = "PRODUCT_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False 'True/False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 'RD = Public Get; Private Set
            .MinLength = 0
            ' ProductName is added last, after the alphabetical run of the other properties. It
            ' allows 500 characters, against 50 for ShortName.
            .MaxLength = 500
        End With
        objSchema.Add(objProductName)
        ' The schema joins Schemas only once it is complete, so an exception above, such as the
        ' CUSTOMER_ID_LENGTH conversion, leaves it unregistered.
        Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns property descriptors for the runtime item type. The app resolves OrderHistoryView to
    ''' its API type. If that type, or a base type through FlattenHierarchy, has a public static
    ''' PropertyDescriptors method, that method's result is used; otherwise
    ''' TypeDescriptor.GetProperties describes the type. Because it is Shared, no list instance is
    ''' needed.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(OrderHistoryView))
        ' GetMethod throws AmbiguousMatchException if more than one public static method with this
        ' name is found.
        Dim m As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If m Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            ' Invoke passes Nothing as the target because the method is static. It also passes no
            ' arguments, so the method found must take no parameters.
            Return m.Invoke(Nothing, Nothing)
        End If
    End Function

#End Region

End Class

End Namespace
