' A typed, data-bindable collection of order-detail view rows, built on a base business-object
' collection that does the actual loading, expanding and storage. InitializeClass records the list
' and item types and resolves their implementation types through App.GetAPITypeForInterface.
' InitializeSchema then describes every column of the ORD_ORDER_DETAIL_INFO_VW database view as a
' typed property with its bounds, using the four key columns org, org unit, order number and line
' number. Fill builds a filter from those four keys and loads from the view. Find and FindAll
' expand the collection and then match in memory. The shadowed members mostly cast base-class
' results to the typed item or list.
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.Serialization

Namespace OrderInfo
'''<Summary>
'''The generated superclass for the <see cref="OrderDetailInfoView"></see> class.
'''</Summary>
'''<remarks>
''' This class is not intended to be instantiated directly.  To obtain an instance of this class, 
''' use the methods of the <see cref="OrderDetailInfoView"></see> class.
'''</remarks>
<System.Serializable(),  _
   System.ComponentModel.Description("OrderDetailInfoViewList"),  _
   System.ComponentModel.Bindable(true),  _
   System.ComponentModel.ListBindable(true)>  _
Public Class OrderDetailInfoViewList
    Inherits Milerel.API.Core.BusinessObjectCollection
 
    ''' <summary>
    ''' One logger is shared by all instances and members of this class; it only writes Debug
    ''' entries, so it has no effect on results.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

#Region " Properties "
#End Region

#Region " Constructors "
    ''' <summary>
    ''' The parameterless constructor leaves all setup to the base constructor, which per the
    ''' remarks above runs InitializeClass.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the user, organization and organization-unit identifiers straight through to the base
    ''' collection; this class stores none of them itself.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Creates the collection under a name as a child of an existing business object, handing both
    ''' to the base constructor unchanged.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' This is the deserialization constructor that the Serializable attribute needs; all state is
    ''' restored by the base from info and context.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region " Methods "
    ''' <Summary>
    ''' The InitializeClass method is called by a BusinessObjectList's constructor to populate
    ''' the class with values from the app dictionary.
    ''' </Summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A non-empty name that is already set is kept, and only an empty name is replaced with
        ' the class name.
        If Me.Name.Length = 0 Then
            Me.Name = "OrderDetailInfoViewList"
        End If
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
        ' App.GetAPITypeForInterface resolves for them. InitializeSchema reads _List.FullName for
        ' its default schema name, so it relies on _List being set here.
        _List = GetType(OrderDetailInfoViewList)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(OrderDetailInfoView)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region " Shadowed Methods "
    ''' <summary>
    ''' Shadows hides the base indexer only when the variable is typed as this class; through a
    ''' base-typed variable, the untyped base indexer runs instead.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailInfoView
        Get
            ' An index outside the list gives Nothing rather than an exception. With Count = 3,
            ' for example, indexes 0 to 2 return items, while 3 or -1 return Nothing.
            If nIndex >= 0 And nIndex < Count Then
                Return CType(MyBase.Item(nIndex), OrderDetailInfoView)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <Summary>
    ''' Searches for an OrderDetailInfoView using the predicate specified.
    ''' </Summary>
    ''' <returns>An instance of OrderDetailInfoView </returns>
    '''<remarks>
    ''' Uses the predicate specified to find an OrderDetailInfoView.
    '''</remarks>
    Public Shadows Function Find(ByVal Match As Predicate(Of OrderDetailInfoView)) As OrderDetailInfoView
        ' The Nothing check comes before Expand, so a missing predicate fails fast without loading
        ' anything.
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailInfoView))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The collection is expanded first, so the predicate sees items with their properties
        ' loaded rather than bare entries.
        Dim oList As API.Generated.OrderInfo.OrderDetailInfoViewList = Me.Expand
        ' Items are tested in collection order, and evaluation stops at the first match. If
        ' nothing matches, or the collection is empty, FirstOrDefault returns Nothing.
        Return (From obj As OrderDetailInfoView In oList Where Match(obj)).FirstOrDefault
    End Function

    ''' <Summary>
    ''' Searches for OrderDetailInfoViews using the predicate specified.
    ''' </Summary>
    ''' <returns>A list of OrderDetailInfoViews</returns>
    '''<remarks>
    ''' If no OrderDetailInfoViews can be found, the method will return an empty list.
    '''</remarks>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderDetailInfoView)) As List(Of OrderDetailInfoView)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailInfoView))")
        ' A missing predicate throws before any expansion, just as in Find.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Expanding first ensures that every item the predicate tests has its properties loaded.
        Dim oList As API.Generated.OrderInfo.OrderDetailInfoViewList = Me.Expand
        ' ToList builds a new List(Of OrderDetailInfoView), so no match gives an empty list rather
        ' than Nothing. Adding to or removing from that list does not change this collection.
        Return (From obj As OrderDetailInfoView In oList Where Match(obj)).ToList
    End Function

    ''' <Summary>
    ''' The Expand method causes all items in the collection to be expanded with their properties loaded.
    ''' </Summary>
    ''' <returns>A list of OrderDetailInfoViews</returns>
    Public Shadows Function Expand() As OrderDetailInfoViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' The CType cast assumes the base Expand returns this list type; any other runtime type
        ' would raise an InvalidCastException here.
        Return CType(MyBase.Expand(), OrderDetailInfoViewList)
    End Function

    ''' <Summary>
    ''' The Expand method uses the filter that is passed to it to load a collection's items.
    ''' </Summary>
    ''' <returns>A list of OrderDetailInfoViews</returns>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As OrderDetailInfoViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' Filter handling is left entirely to the base overload, and this shadow only casts the
        ' result to the typed list.
        Return CType(MyBase.Expand(newFilter), OrderDetailInfoViewList)
    End Function

    ''' <Summary>
    ''' The Expand method uses the filter that is passed to it to load a collection's items.
    ''' </Summary>
    ''' <returns>A list of OrderDetailInfoViews</returns>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As OrderDetailInfoViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' Both newFilter and append are passed unchanged to the base overload, and only the
        ' returned collection is cast.
        Return CType(MyBase.Expand(newFilter, append), OrderDetailInfoViewList)
    End Function
#End Region

#Region " Business Methods "

    ''' <Summary>
    ''' The Fill method uses the properties specified on this class to load a collection from the database.
    ''' </Summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, _
                                ByVal OrganizationUnitId As String, _
                                ByVal OrderNumber As String, _
                                ByVal OrderLineNumber As Decimal)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
        ' Reset clears any criteria left over from earlier filtering, so only the four keys below
        ' narrow this load.
        Me.Filter.Reset()
        ' The filter names are the schema property names (not the column names), matching the Name
        ' values set in InitializeSchema. These four are the properties given key positions 1 to
        ' 4.
        Me.Filter.Add("OrganizationId", OrganizationId)
        Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Me.Filter.Add("OrderNumber", OrderNumber)
        ' The Decimal line number goes into the filter as text through CStr, which formats with
        ' the current culture. For example, 3D becomes "3".
        Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
        ' The parameterless base Fill does the loading using the filter that was just built.
        Me.Fill()
    End Sub
 
    ''' <Summary>
    ''' Adds an item to the current OrderDetailInfoViewList.
    ''' </Summary>
    Public Overridable Shadows Function Add(ByVal Item As OrderDetailInfoView) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailInfoView)")
        ' The base Add does the insertion, while this overload only computes the index it returns.
        MyBase.Add(Item)
        ' The returned index is Count - 1 after the add. With two items before the call, for
        ' example, it returns 2, which is the new item's position as long as the base appends at
        ' the end.
        Return Count - 1
    End Function
 
    ''' <Summary>
    ''' Adds a new item to the current OrderDetailInfoViewList.
    ''' </Summary>
    Public Overridable Shadows Function Add() As OrderDetailInfoView
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates and adds the new item, and the result is cast to the typed item. The
        ' base decides how that item is initialised.
        Return CType(MyBase.Add(), OrderDetailInfoView)
    End Function
    ''' <Summary>
    ''' Removes an item from the current OrderDetailInfoViewList.
    ''' </Summary>
    Public Overridable Sub Remove(ByVal Item As OrderDetailInfoView)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailInfoView)")
        ' Removal is delegated to the base unchanged, after a debug log entry.
        MyBase.Remove(Item)
    End Sub
#End Region

#Region " Private/Custom Methods "

    ''' <summary>
    ''' Both optional arguments are checked with String.IsNullOrEmpty, so passing Nothing behaves
    ''' the same as omitting the argument or passing an empty string.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim oSchema As New Milerel.API.Core.Schema()
 
        ' Name as presented to calling apps (must be unique per namespace)
        If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
        Else
            ' Without an explicit name, the schema takes the full type name of _List, including
            ' its namespace. This needs InitializeClass to have set _List already.
            oSchema.Name = Me._List.FullName
        End If
 
        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
        Else
            ' Without a caption argument, the fixed caption "Order Detail Info View" is used.
            oSchema.ItemCaption = "Order Detail Info View"
        End If

        ' If the Name property set in the CollectionList entry is different from TableName, set the TableName here.
        oSchema.TableName = "ORD_ORDER_DETAIL_INFO_VW"
        ' The schema is switched to its primary search group; the base schema class defines what
        ' that changes.
        oSchema.UsePrimarySearchGroup = True
 
        ' The schema is marked as describing a database view rather than another database object
        ' type.
        oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

        ' Every property block below follows the same pattern: Name is the property as callers see
        ' it, ColumnName is the view column, Type is the CLR type, and the remaining settings give
        ' the caption and validation limits. The two amount fields allow -9999999999999.99 to
        ' 9999999999999.99, which is thirteen integer digits and two decimal places, with a
        ' default of 0.
        Dim oActualTotalAmountProperty As New Milerel.API.Core.DecimalValuePropertyInfo()
        With oActualTotalAmountProperty
            .Name = "ActualTotalAmount"
            .ColumnName = "actual_total_amount"
            .Type = GetType(System.Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Actual Total Amount"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -9999999999999.99D
            .MaxValue = 9999999999999.99D
        End With
        oSchema.Add(oActualTotalAmountProperty)
        ' This amount uses the same required flag, the same default of 0 and the same two-decimal
        ' bounds as ActualTotalAmount.
        Dim oBaseTotalAmountProperty As New Milerel.API.Core.DecimalValuePropertyInfo()
        With oBaseTotalAmountProperty
            .Name = "BaseTotalAmount"
            .ColumnName = "base_total_amount"
            .Type = GetType(System.Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Base Total Amount"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -9999999999999.99D
            .MaxValue = 9999999999999.99D
        End With
        oSchema.Add(oBaseTotalAmountProperty)
        ' Batch is one of the optional properties because IsRequired is never set. Its text may be
        ' 0 to 10 characters long.
        Dim oBatchProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oBatchProperty
            .Name = "Batch"
            .ColumnName = "batch"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Batch"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "BATCH_ID"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        oSchema.Add(oBatchProperty)
        Dim oBillMasterCustomerIdProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oBillMasterCustomerIdProperty
            .Name = "BillMasterCustomerId"
            .ColumnName = "bill_master_customer_id"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Bill-To ID"
            .IsValueType = True
            ' Bill-To ID and Ship-To ID both get PropertySequenceNumber 4. Along with the sub IDs,
            ' short name and subsystem, they are the properties flagged as available for advanced
            ' search.
            .PropertySequenceNumber = 4
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The maximum length is not fixed here but read from the cached CUS /
            ' CUSTOMER_ID_LENGTH application parameter, each time the schema is built, through a
            ' fresh BusinessContext. CInt throws if that parameter value does not convert to an
            ' integer.
            .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        oSchema.Add(oBillMasterCustomerIdProperty)
        ' The sub ID is an Int32 with only an upper bound of 999, since no MinValue is set in this
        ' block.
        Dim oBillSubCustomerIdProperty As New Milerel.API.Core.IntegerValuePropertyInfo()
        With oBillSubCustomerIdProperty
            .Name = "BillSubCustomerId"
            .ColumnName = "bill_sub_customer_id"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Bill-To Sub ID"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxValue = 999
        End With
        oSchema.Add(oBillSubCustomerIdProperty)
        ' The label name is optional and allows up to 8000 characters, far more than the other
        ' string properties.
        Dim oBillToLabelNameProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oBillToLabelNameProperty
            .Name = "BillToLabelName"
            .ColumnName = "bill_to_label_name"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Bill To Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oBillToLabelNameProperty)
        ' Currency code and line status code share the CODE_CODE type reference and its 0-to-24
        ' character limit, and both are required.
        Dim oCurrencyCodeProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oCurrencyCodeProperty
            .Name = "CurrencyCode"
            .ColumnName = "currency_code"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Currency Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(oCurrencyCodeProperty)
        ' Description is required and limited to 50 characters.
        Dim oDescriptionProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oDescriptionProperty
            .Name = "Description"
            .ColumnName = "description"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        oSchema.Add(oDescriptionProperty)
        ' The date properties are given no minimum or maximum value, so only the type and the
        ' required flag apply. InvoiceDate is optional, while OrderDate below is required.
        Dim oInvoiceDateProperty As New Milerel.API.Core.DateValuePropertyInfo()
        With oInvoiceDateProperty
            .Name = "InvoiceDate"
            .ColumnName = "invoice_date"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Invoice Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oInvoiceDateProperty)
        ' The invoice number maps to the invoice_no column, not invoice_number, and is optional
        ' with up to 10 characters.
        Dim oInvoiceNumberProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oInvoiceNumberProperty
            .Name = "InvoiceNumber"
            .ColumnName = "invoice_no"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Invoice Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "INVOICE_NO"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        oSchema.Add(oInvoiceNumberProperty)
        Dim oLineStatusCodeProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oLineStatusCodeProperty
            .Name = "LineStatusCode"
            .ColumnName = "line_status_code"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line Status Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(oLineStatusCodeProperty)
        Dim oOrderDateProperty As New Milerel.API.Core.DateValuePropertyInfo()
        With oOrderDateProperty
            .Name = "OrderDate"
            .ColumnName = "order_date"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oOrderDateProperty)
        ' The line number is part of the key at position 4, after org (1), org unit (2) and order
        ' number (3). It is stored as a Decimal limited to -999 through 999, and Fill passes it as
        ' text.
        Dim oOrderLineNumberProperty As New Milerel.API.Core.DecimalValuePropertyInfo()
        With oOrderLineNumberProperty
            .Name = "OrderLineNumber"
            .ColumnName = "order_line_no"
            .Type = GetType(System.Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Line Number"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(oOrderLineNumberProperty)
        ' The order number holds key position 3 and is limited to 10 characters; Fill filters on
        ' it by the name OrderNumber.
        Dim oOrderNumberProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oOrderNumberProperty
            .Name = "OrderNumber"
            .ColumnName = "order_no"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORDER_NO"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        oSchema.Add(oOrderNumberProperty)
        ' The quantity is an Int64 because its bound of ±9999999999 exceeds the Int32 range. It
        ' defaults to 0.
        Dim oOrderQuantityProperty As New Milerel.API.Core.LongValuePropertyInfo()
        With oOrderQuantityProperty
            .Name = "OrderQuantity"
            .ColumnName = "order_qty"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -9999999999
            .MaxValue = 9999999999
        End With
        oSchema.Add(oOrderQuantityProperty)
        ' The organization ID is the first key column and is limited to 8 characters.
        Dim oOrganizationIdProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oOrganizationIdProperty
            .Name = "OrganizationId"
            .ColumnName = "org_id"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"  ' original type name (e.g. in SQL) used to obtain a FK relationship into the schema
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        oSchema.Add(oOrganizationIdProperty)
        ' The org unit ID holds key position 2 and shares both the ORG type reference and the
        ' 8-character limit with the organization ID.
        Dim oOrganizationUnitIdProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oOrganizationUnitIdProperty
            .Name = "OrganizationUnitId"
            .ColumnName = "org_unit_id"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"  ' original type name (e.g. in SQL) used to obtain a FK relationship into the schema
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        oSchema.Add(oOrganizationUnitIdProperty)
        ' Parent product and product code both use PRODUCT_CODE, allow up to 24 characters and are
        ' required.
        Dim oParentProductProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oParentProductProperty
            .Name = "ParentProduct"
            .ColumnName = "parent_product"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(oParentProductProperty)
        ' Pay priority is a required Decimal limited to -999999 through 999999, with no default
        ' set.
        Dim oPayPriorityProperty As New Milerel.API.Core.DecimalValuePropertyInfo()
        With oPayPriorityProperty
            .Name = "PayPriority"
            .ColumnName = "pay_priority"
            .Type = GetType(System.Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Pay Priority"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999
            .MaxValue = 999999
        End With
        oSchema.Add(oPayPriorityProperty)
        Dim oProductCodeProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oProductCodeProperty
            .Name = "ProductCode"
            .ColumnName = "product_code"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(oProductCodeProperty)
        ' The product ID is an Int64 bounded at ±999999999999, which is twelve digits.
        Dim oProductIdProperty As New Milerel.API.Core.LongValuePropertyInfo()
        With oProductIdProperty
            .Name = "ProductId"
            .ColumnName = "product_id"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        oSchema.Add(oProductIdProperty)
        Dim oShipMasterCustomerIdProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oShipMasterCustomerIdProperty
            .Name = "ShipMasterCustomerId"
            .ColumnName = "ship_master_customer_id"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ship-To ID"
            .IsValueType = True
            .PropertySequenceNumber = 4
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The Ship-To ID length comes from the same cached CUSTOMER_ID_LENGTH parameter as the
            ' Bill-To ID, so the two always get the same limit.
            .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        oSchema.Add(oShipMasterCustomerIdProperty)
        ' This mirrors the Bill-To sub ID: it is an Int32 with a maximum of 999 and no lower
        ' bound.
        Dim oShipSubCustomerIdProperty As New Milerel.API.Core.IntegerValuePropertyInfo()
        With oShipSubCustomerIdProperty
            .Name = "ShipSubCustomerId"
            .ColumnName = "ship_sub_customer_id"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ship-To Sub ID"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxValue = 999
        End With
        oSchema.Add(oShipSubCustomerIdProperty)
        Dim oShipToLabelNameProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oShipToLabelNameProperty
            .Name = "ShipToLabelName"
            .ColumnName = "ship_to_label_name"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ship To Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oShipToLabelNameProperty)
        ' Short name sets only a 500-character maximum, with no MinLength or required flag.
        Dim oShortNameProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oShortNameProperty
            .Name = "ShortName"
            .ColumnName = "short_name"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Short Name"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 500
        End With
        oSchema.Add(oShortNameProperty)
        ' Subsystem is the only string property here with neither a MinLength nor a MaxLength set.
        Dim oSubsystemProperty As New Milerel.API.Core.StringValuePropertyInfo()
        With oSubsystemProperty
            .Name = "Subsystem"
            .ColumnName = "subsystem"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Subsystem"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"  ' original type name (e.g. in SQL) used t
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oSubsystemProperty)
 
        ' The schema joins the collection's Schemas only after every property has been added, in
        ' alphabetical order by property name.
        Me.Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
 
    ''' <summary>
    ''' Because this function is Shared, callers such as data-binding code can get the item columns
    ''' without an instance of the collection. It works against the resolved implementation type of
    ''' the item, not the declared one.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim t As Type = App.GetAPITypeForInterface(GetType(API.Generated.OrderInfo.OrderDetailInfoView))
        ' FlattenHierarchy lets an inherited public static PropertyDescriptors method be found as
        ' well as one declared on the type itself. GetMethod throws AmbiguousMatchException if
        ' more than one overload with that name exists.
        Dim method As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If method Is Nothing Then
            ' When no such method exists, the descriptors come from standard TypeDescriptor
            ' reflection over the resolved type.
            Return System.ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            ' The method is invoked as a static method with no target and no arguments, so it must
            ' take no parameters. Its result is cast to a PropertyDescriptorCollection.
            Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
#End Region

End Class
 
End Namespace
