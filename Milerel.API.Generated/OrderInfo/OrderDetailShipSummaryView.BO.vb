' Holds a typed, bindable collection of order detail ship summary rows read from the database view
' ORD_DETAIL_SHIP_SUMMARY_VW, resolving its concrete list and item types at run time through
' [Global].App.GetAPITypeForInterface. InitializeClass records those types in inherited fields,
' and InitializeSchema builds one Schema that maps each item property to a view column with its
' caption, type reference and limits. Fill loads rows by the three key columns: organization,
' organization unit and order number. Find and FindAll run a caller's predicate over the list
' returned by Expand. The shared PropertyDescriptors function uses reflection on the runtime item
' type to supply descriptors to the database layer.
Imports Milerel.API.Core
Imports Milerel.Core
Imports Milerel.Contract
Imports System.Reflection
Imports Milerel.Common.Core
Imports TIMSS.Shared.Business
Imports Milerel.Logging

Namespace OrderInfo

    ''' <summary>
    ''' Serializable goes with the SerializationInfo constructor below. Bindable and ListBindable
    ''' let data-binding tools treat the class as a bindable list.
    ''' </summary>
    <Global.System.Serializable(), Global.System.ComponentModel.Bindable(true), Global.System.ComponentModel.ListBindable(true), Global.System.ComponentModel.Description("OrderDetailShipSummaryViewList")> _
    Public Class OrderDetailShipSummaryViewList
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance. The Debug calls below trace entry to each member,
        ''' and most of them pass BusinessContext so the trace carries the caller's context.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "

        ''' <summary>
        ''' Each constructor forwards unchanged to BusinessObjectCollection and adds no state of its
        ''' own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the collection for a given user, organization and organization unit, all passed
        ''' straight to the base.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates a named collection attached to a parent BusinessObject. The Name given here is
        ''' kept by InitializeClass, because that method only fills in a name when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor. It is needed so that instances written out under the
        ''' Serializable attribute can be rebuilt from SerializationInfo.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " Initialize Metadata "

        ''' <summary>
        ''' Sets the class-level metadata the base collection works from. A name that is already set
        ''' is kept; only an empty Name falls back to the class name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If (Me.Name.Length = 0) Then
                Me.Name = "OrderDetailShipSummaryViewList"
            End If

            ' Places the collection in the OrderInfo namespace of the enumeration, matching the VB
            ' namespace it is declared in.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

            'Class variables
            _List = GetType(OrderDetailShipSummaryViewList)
            ' _List holds the declared list type and _ListType the concrete API type resolved for
            ' it. InitializeSchema falls back to _List.FullName when no schema name is passed, so
            ' _List must be set before the schema is built.
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' _Item and _ItemType do the same for the element type. The Item property, Find and
            ' Add all cast elements to OrderDetailShipSummaryView, so stored items must be of that
            ' type.
            _Item = GetType(OrderDetailShipSummaryView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Item Property "

        ''' <summary>
        ''' Typed default indexer that shadows the base Item. An index outside 0 to Count-1 returns
        ''' Nothing instead of throwing. For example, with Count = 3, the indexes 3 and -1 both give
        ''' Nothing, and index 2 gives the last element.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailShipSummaryView
            Get
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' DirectCast does no conversion. An element of any other type raises
                    ' InvalidCastException here rather than returning Nothing.
                    Return DirectCast(MyBase.Item(nIndex), OrderDetailShipSummaryView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region " Collection Methods "

        ''' <summary>
        ''' Returns the first element, in the order of the expanded list, for which Match is true,
        ''' or Nothing when none matches. A Nothing predicate is rejected before Expand is called.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As System.Predicate(Of OrderDetailShipSummaryView)) As OrderDetailShipSummaryView
            _logger.Debug _
                 (Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailShipSummaryView))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' The search runs over the list returned by Expand, not over the items currently held
            ' in Me.
            Dim objList = Me.Expand()
            Return (From obj As OrderDetailShipSummaryView In objList Where Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns a new List with every element that matches, in the order of the expanded list.
        ''' When nothing matches, the result is an empty list rather than Nothing, because ToList
        ''' always creates a list.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As System.Predicate(Of OrderDetailShipSummaryView)) As List(Of OrderDetailShipSummaryView)
            _logger.Debug _
                 (Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailShipSummaryView))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' As in Find, the predicate is applied to the result of Expand, so both methods see
            ' the same set of elements.
            Dim objList = Me.Expand()
            Return (From obj As OrderDetailShipSummaryView In objList Where Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload forwards to the base and uses CType to narrow the result to this
        ''' list type. A base result of another type throws InvalidCastException, and a Nothing
        ''' result passes through as Nothing.
        ''' </summary>
        Public Shadows Function Expand() As OrderDetailShipSummaryViewList
            _logger.Debug _
                 (Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderDetailShipSummaryViewList)
        End Function

        ''' <summary>
        ''' Passes the new Filter on to the base Expand unchanged.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailShipSummaryViewList
            _logger.Debug _
                 (Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderDetailShipSummaryViewList)
        End Function

        ''' <summary>
        ''' Passes both the filter and the append flag to the base. Any meaning of append comes from
        ''' the base implementation.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailShipSummaryViewList
            _logger.Debug _
                 (Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderDetailShipSummaryViewList)
        End Function

        ''' <summary>
        ''' Loads the rows of one order by the full key. The three filter names match the schema
        ''' properties with KeyPosition 1, 2 and 3. For example, Fill("O1", "U1", "1000") leaves
        ''' exactly three criteria, OrganizationId = O1, OrganizationUnitId = U1 and OrderNumber =
        ''' 1000, before the load runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal OrderNumber As String)
            _logger.Debug _
                 (Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal OrderNumber As String)")
            ' Reset comes first so that criteria left by an earlier Fill or filter setup are not
            ' combined with the new key values.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("OrderNumber", OrderNumber)
            ' Calls the parameterless Fill only after the filter is fully built, so the load sees
            ' all three key criteria.
            Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing item and returns its index as Count - 1 taken after the base Add. For
        ''' example, adding to a list of 2 items makes Count 3 and returns 2. The index is correct
        ''' only when the base Add appends at the end.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderDetailShipSummaryView) As Integer
            _logger.Debug _
                 (Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailShipSummaryView)")
            MyBase.Add(Item)
            Return MyBase.Count() - 1
        End Function

        ''' <summary>
        ''' Lets the base create and insert a new element, then casts it. If the base creates an
        ''' element of another type, the cast throws.
        ''' </summary>
        Public Overridable Shadows Function Add() As OrderDetailShipSummaryView
            _logger.Debug _
                 (Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderDetailShipSummaryView)
        End Function

        ''' <summary>
        ''' Removal is handled entirely by the base collection. This override only adds the trace
        ''' line.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As OrderDetailShipSummaryView)
            _logger.Debug _
                 (Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailShipSummaryView)")
            MyBase.Remove(Item)
        End Sub
#End Region

#Region " Schema "
        ''' <summary>
        ''' Builds the single Schema for this collection and registers it in Schemas. A Nothing or
        ''' empty strFullName or strItemCaption falls back to _List.FullName or to the fixed
        ''' caption. Every property info below pairs a property Name with a ColumnName in the view
        ''' and sets its .NET Type, TypeRef, caption and length or value limits.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Milerel.API.Core.Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Order Detail Ship Summary View"
            End If
            ' The data source is a view, and DatabaseObjectType is set to View to match.
            objSchema.TableName = "ORD_DETAIL_SHIP_SUMMARY_VW"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
            ' The decimal amount columns use the range -9999999999999.99 to 9999999999999.99,
            ' which is 13 integer digits and 2 decimal places. None of the amount columns is
            ' marked required.
            Dim objActualBalanceAmount As New DecimalValuePropertyInfo()
            With objActualBalanceAmount
                .Name = "ActualBalanceAmount"
                .ColumnName = "actual_balance_amount"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Balance"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(objActualBalanceAmount)
            ' ActualBilledAmount is the only amount captioned "Inv. Billed". The actual and base
            ' balance columns both use the caption "Balance".
            Dim objActualBilledAmount As New DecimalValuePropertyInfo()
            With objActualBilledAmount
                .Name = "ActualBilledAmount"
                .ColumnName = "actual_billed_amount"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Inv. Billed"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(objActualBilledAmount)
            ' AddedBy is required and limited to 0 to 20 characters. ChangedBy below uses the same
            ' USER_ID type reference but is not required.
            Dim objAddedBy As New StringValuePropertyInfo()
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "addoper"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)
            ' AddedOn is required. Its default is the only one built from a runtime value.
            Dim objAddedOn As New DateValuePropertyInfo()
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "adddate"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' This default is computed once, when InitializeSchema runs: the server date with
                ' the time cut off. It is not recomputed for each new row, so a schema built on
                ' one day keeps that day's date.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            objSchema.Add(objAddedOn)
            ' BaseBalanceAmount and BaseBilledAmount repeat the ranges of the actual amounts but
            ' map to the base_ columns.
            Dim objBaseBalanceAmount As New DecimalValuePropertyInfo()
            With objBaseBalanceAmount
                .Name = "BaseBalanceAmount"
                .ColumnName = "base_balance_amount"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Balance"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(objBaseBalanceAmount)
            Dim objBaseBilledAmount As New DecimalValuePropertyInfo()
            With objBaseBilledAmount
                .Name = "BaseBilledAmount"
                .ColumnName = "base_billed_amount"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Billed"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(objBaseBilledAmount)
            ' Batch is optional and limited to 10 characters under the BATCH_ID type reference.
            Dim objBatch As New StringValuePropertyInfo()
            With objBatch
                .Name = "Batch"
                .ColumnName = "batch"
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
            ' The change audit pair, ChangedBy and ChangedOn, is optional, unlike AddedBy and
            ' AddedOn.
            Dim objChangedBy As New StringValuePropertyInfo()
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "modoper"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)
            Dim objChangedOn As New DateValuePropertyInfo()
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "moddate"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)
            ' CurrencyCode is required. Unlike the two status codes, which share the CODE_CODE
            ' type reference, it sets no MinLength or MaxLength here.
            Dim objCurrencyCode As New StringValuePropertyInfo()
            With objCurrencyCode
                .Name = "CurrencyCode"
                .ColumnName = "currency_code"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Currency"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objCurrencyCode)
            ' DueDate, FulfillDate and InvoiceDate are optional datetime columns with no default
            ' value.
            Dim objDueDate As New DateValuePropertyInfo()
            With objDueDate
                .Name = "DueDate"
                .ColumnName = "due_date"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Due Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objDueDate)
            Dim objFulfillDate As New DateValuePropertyInfo()
            With objFulfillDate
                .Name = "FulfillDate"
                .ColumnName = "fulfill_date"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fulfill Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objFulfillDate)
            ' FulfillStatusCode and LineStatusCode are both required CODE_CODE values limited to 0
            ' to 24 characters.
            Dim objFulfillStatusCode As New StringValuePropertyInfo()
            With objFulfillStatusCode
                .Name = "FulfillStatusCode"
                .ColumnName = "fulfill_status_code"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fulfill Status Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(objFulfillStatusCode)
            Dim objInvoiceDate As New DateValuePropertyInfo()
            With objInvoiceDate
                .Name = "InvoiceDate"
                .ColumnName = "invoice_date"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Invoice Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objInvoiceDate)
            ' InvoiceNumber is optional and limited to 10 characters under the INVOICE_NO type
            ' reference.
            Dim objInvoiceNumber As New StringValuePropertyInfo()
            With objInvoiceNumber
                .Name = "InvoiceNumber"
                .ColumnName = "invoice_no"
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
            objSchema.Add(objInvoiceNumber)
            Dim objLineStatusCode As New StringValuePropertyInfo()
            With objLineStatusCode
                .Name = "LineStatusCode"
                .ColumnName = "line_status_code"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line Status Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(objLineStatusCode)
            ' The line number is a required Decimal limited to -999 to 999. It has no KeyPosition,
            ' so it is not part of the key that Fill filters on.
            Dim objOrderLineNumber As New DecimalValuePropertyInfo()
            With objOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "order_line_no"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999D
                .MaxValue = 999D
            End With
            objSchema.Add(objOrderLineNumber)
            ' KeyPosition 3 makes OrderNumber the third key part, after OrganizationId and
            ' OrganizationUnitId. It is the third criterion that Fill adds.
            Dim objOrderNumber As New StringValuePropertyInfo()
            With objOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "order_no"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(objOrderNumber)
            ' OrderQuantity is a required Long that defaults to 0 and is bounded to ten digits
            ' either side of zero, from -9999999999 to 9999999999.
            Dim objOrderQuantity As New LongValuePropertyInfo()
            With objOrderQuantity
                .Name = "OrderQuantity"
                .ColumnName = "order_qty"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(objOrderQuantity)
            ' OrganizationId is key position 1 and is read-only on update, so its key value cannot
            ' change once saved. Its column name is written in upper case, unlike the other
            ' columns.
            Dim objOrganizationId As New StringValuePropertyInfo()
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "OrganizationId"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationId)
            ' OrganizationUnitId is key position 2, also read-only on update and limited to 8
            ' characters, the same as OrganizationId.
            Dim objOrganizationUnitId As New StringValuePropertyInfo()
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "OrganizationId Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG_UNIT_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitId)
            ' PackageProductId is an optional Long limited to twelve digits either side of zero.
            Dim objPackageProductId As New LongValuePropertyInfo()
            With objPackageProductId
                .Name = "PackageProductId"
                .ColumnName = "package_product_id"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Package Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objPackageProductId)
            ' ProductDescription and ShipLabelName use the varchar type reference with up to 8000
            ' characters. Only ShipLabelName is required.
            Dim objProductDescription As New StringValuePropertyInfo()
            With objProductDescription
                .Name = "ProductDescription"
                .ColumnName = "product_description"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objSchema.Add(objProductDescription)
            Dim objShipLabelName As New StringValuePropertyInfo()
            With objShipLabelName
                .Name = "ShipLabelName"
                .ColumnName = "ship_label_name"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship-to"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objSchema.Add(objShipLabelName)
            ' ShipMasterCustomerId is required. Its maximum length is not fixed in the code but
            ' read from application configuration.
            Dim objShipMasterCustomerId As New StringValuePropertyInfo()
            With objShipMasterCustomerId
                .Name = "ShipMasterCustomerId"
                .ColumnName = "ship_master_customer_id"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The limit is read from the cached application parameter CUSTOMER_ID_LENGTH in
                ' the CUS group, using a fresh BusinessContext, each time the schema is built. If
                ' the lookup returns Nothing, reading ParameterValue throws NullReferenceException
                ' and the schema is not registered.
                .MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            objSchema.Add(objShipMasterCustomerId)
            ' ShipSubCustomerId is a required Integer limited to -999 to 999. Together with
            ' ShipMasterCustomerId it identifies the ship-to customer.
            Dim objShipSubCustomerId As New IntegerValuePropertyInfo()
            With objShipSubCustomerId
                .Name = "ShipSubCustomerId"
                .ColumnName = "ship_sub_customer_id"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            objSchema.Add(objShipSubCustomerId)
            ' The schema is added to Schemas only after every property has been added. An
            ' exception partway through leaves no partial schema registered.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region "Metadata for the database layer"
        ''' <summary>
        ''' Return the property data descriptors for the business object
        ''' </summary>
        ''' <returns>The property descriptors</returns>
        ''' <remarks></remarks>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete item type at run time, the same way InitializeClass does for
            ' _ItemType. It prefers that type's own public static PropertyDescriptors method and
            ' falls back to standard TypeDescriptor reflection.
            Dim dynamicType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailShipSummaryView))
            ' FlattenHierarchy lets the lookup also find a public static PropertyDescriptors
            ' declared on a base class of the resolved type.
            Dim method = dynamicType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If (method Is Nothing) Then
                ' When no such method exists, the descriptors come from
                ' TypeDescriptor.GetProperties on the resolved type, which lists its public
                ' properties.
                Return System.ComponentModel.TypeDescriptor.GetProperties(dynamicType)
            End If
            ' The method is invoked with no target, because it is static, and with no arguments. A
            ' match that takes parameters makes Invoke throw TargetParameterCountException. The
            ' Object result is converted to PropertyDescriptorCollection on return.
            Return method.Invoke(Nothing, Nothing)
        End Function
#End Region

    End Class
End Namespace
