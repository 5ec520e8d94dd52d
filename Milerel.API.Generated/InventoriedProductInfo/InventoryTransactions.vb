' A typed collection of inventory transaction business objects, mapped onto the INV_TXN table.
' InitializeClass records the list and item types and the concrete types that [Global].App maps
' them to. InitializeSchema builds one Schema that pairs each property with its column, its limits
' and its code lookups. Find and FindAll search the collection returned by Expand, not the current
' items. The typed members pass through to BusinessObjectCollection and cast its results back.
' Fill(number) replaces the filter with a single transaction-number criterion before it calls the
' base Fill.
Imports System.ComponentModel
Imports Milerel.API.Core

Namespace InventoriedProductInfo
<Serializable()>
<Description("InventoryTransactions")>
<Bindable(True)>
<ListBindable(True)>
Public Class InventoryTransactions : Inherits BusinessObjectCollection
    ''' <summary>
    ''' Shared by every instance of the collection. Calls that log with Me.BusinessContext tag their
    ''' entries with the caller's context, while the two Initialize methods log without one.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Adds nothing of its own; whatever state the object needs comes from the base default
    ''' constructor.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The user, organization and organization unit go to the base constructor unchanged; this
    ''' class neither reads nor checks them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' If the name given here ends up in Name, InitializeClass keeps it, because it only assigns
    ''' the default name when Name is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor for this Serializable type. The base restores the collection
    ''' state from info and context, and this class adds nothing to it.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' The base calls this to set up the type. _List and _Item hold the declared collection and
    ''' item types. _ListType and _ItemType hold what [Global].App.GetAPITypeForInterface returns
    ''' for them, so each lookup must come after the field it reads. InitializeSchema falls back to
    ''' _List.FullName when no full name is given, so _List must be set before that method runs
    ''' without one.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Name.Length is read directly, so Name must not be Nothing at this point.
        If Me.Name.Length = 0 Then Me.Name = "InventoryTransactions"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MILEREL
        MyBase._List = GetType(InventoryTransactions)
        MyBase._ListType = [Global].App.GetAPITypeForInterface(MyBase._List)
        MyBase._Item = GetType(InventoryTransaction)
        MyBase._ItemType = [Global].App.GetAPITypeForInterface(MyBase._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' Returns Nothing instead of throwing when the index is out of range. With Count = 3, indexes
    ''' 0 to 2 return items, while -1 or 3 return Nothing. The element is converted with CType, so a
    ''' stored object that is not an InventoryTransaction throws InvalidCastException.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As InventoryTransaction
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), InventoryTransaction)
            End If

            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' The predicate is checked before Expand runs, so a null Match fails without any loading. The
    ''' search runs over the collection Expand returns. Each element is cast with DirectCast, so a
    ''' non-InventoryTransaction element throws InvalidCastException. The result is the first
    ''' element, in collection order, for which Match returns True, or Nothing when none does or the
    ''' collection is empty.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of InventoryTransaction)) As InventoryTransaction
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of InventoryTransaction))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim expandedCollection = Expand()
        Return (From obj In expandedCollection Select DirectCast(obj, InventoryTransaction)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Works the same way as Find, but gathers every match into a new List in collection order.
    ''' When nothing matches, the result is an empty list, not Nothing. Changing that list does not
    ''' change this collection.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of InventoryTransaction)) As List(Of InventoryTransaction)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of InventoryTransaction))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim expandedCollection = Expand()

        Dim filteredList As List(Of InventoryTransaction) = (From obj In expandedCollection Select DirectCast(obj, InventoryTransaction)).Where(Function(obj) Match(obj)).ToList()
        Return filteredList
    End Function
    ''' <summary>
    ''' The base result is converted with CType, so a base collection that is not an
    ''' InventoryTransactions throws InvalidCastException instead of returning Nothing.
    ''' </summary>
    Public Overloads Function Expand() As InventoryTransactions
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), InventoryTransactions)
    End Function
    ''' <summary>
    ''' Passes newFilter to the base unchanged and casts the result, as the parameterless overload
    ''' does.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter) As InventoryTransactions
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), InventoryTransactions)
    End Function
    ''' <summary>
    ''' Passes newFilter and append to the base unchanged. What append changes is decided by the
    ''' base, not here.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As InventoryTransactions
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), InventoryTransactions)
    End Function
    ''' <summary>
    ''' Reset runs first, so the filter holds only the InventoryTransactionNumber criterion when
    ''' Fill() runs. That property is the schema's key position 1 (INV_TXN_NO). For example,
    ''' Fill(1234) sets the single criterion InventoryTransactionNumber = 1234 and then loads.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal InventoryTransactionNumber As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal InventoryTransactionNumber As Long)")
        Me.Filter.Reset()
        Me.Filter.Add("InventoryTransactionNumber", InventoryTransactionNumber)

        Me.Fill()
    End Sub
    ''' <summary>
    ''' The cast to List(Of BusinessObject) calls List.Add itself, which is not overridable, so Add
    ''' logic declared on BusinessObjectCollection does not run on this path. The collection must
    ''' derive from List(Of BusinessObject), or the cast throws. The return value is the new item's
    ''' index: after adding to a collection of 4, Count is 5 and 4 is returned.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As InventoryTransaction) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As InventoriedProductInfo.InventoryTransaction)")
        DirectCast(Me, List(Of BusinessObject)).Add(Item)
        Return Me.Count - 1
    End Function
    ''' <summary>
    ''' The base creates and adds the new item; this overload only casts it. If the base makes an
    ''' object that is not an InventoryTransaction, CType throws InvalidCastException.
    ''' </summary>
    Public Overridable Overloads Function Add() As InventoryTransaction
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), InventoryTransaction)
    End Function
    ''' <summary>
    ''' Removal is left wholly to the base; this overload only narrows the parameter type.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As InventoryTransaction)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As InventoriedProductInfo.InventoryTransaction)")
        MyBase.Remove(Item)
    End Sub
    ''' <summary>
    ''' Builds the whole schema in a local variable and adds it to Schemas only at the end. If a
    ''' step throws, for example the CInt conversion of the customer ID length, no partial schema is
    ''' registered. Every property maps Name to ColumnName, and IsRequired, MaxLength and
    ''' MinValue/MaxValue carry each column's limits.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schema As New Schema()
        ' IsNullOrEmpty treats Nothing and "" alike. So the default call InitializeSchema() names
        ' the schema after the full name of the collection type stored in _List by
        ' InitializeClass.
        If String.IsNullOrEmpty(strFullName) Then
            schema.Name = MyBase._List.FullName
        Else
            schema.Name = strFullName
        End If

        ' Without a caption argument, each item is captioned "Inventory Transaction".
        If String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = "Inventory Transaction"
        Else
            schema.ItemCaption = strItemCaption
        End If
        ' Every column named below belongs to this one table, which is read as a plain table, not
        ' a view.
        schema.TableName = "INV_TXN"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.TABLE
        ' Audit columns: AddedBy is required, while ChangedBy, ChangedOn and AddedOn are not. Both
        ' user columns share the USER_ID type and a 20-character limit.
        schema.Add(New StringValuePropertyInfo() With {.Name = "AddedBy", .ColumnName = "ADDOPER", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Added by", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 20})
        schema.Add(New DateValuePropertyInfo() With {.Name = "AddedOn", .ColumnName = "ADDDATE", .Type = GetType(System.DateTime), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Added on", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public})
        ' BinLocation, like WarehouseId, is required but sets no MaxLength, unlike the other
        ' string columns.
        schema.Add(New StringValuePropertyInfo() With {.Name = "BinLocation", .ColumnName = "BIN_LOCATION", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Bin Location", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public})
        schema.Add(New StringValuePropertyInfo() With {.Name = "ChangedBy", .ColumnName = "MODOPER", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Modified by", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 20})
        schema.Add(New DateValuePropertyInfo() With {.Name = "ChangedOn", .ColumnName = "MODDATE", .Type = GetType(System.DateTime), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Modified on", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public})
        schema.Add(New StringValuePropertyInfo() With {.Name = "Comments", .ColumnName = "COMMENTS", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Comments", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 500})
        ' Allows 0 up to 999999999999, twelve nines, so a negative concurrency value is outside
        ' the declared range.
        schema.Add(New LongValuePropertyInfo() With {.Name = "ConcurrencyId", .ColumnName = "CONCURRENCY_ID", .Type = GetType(System.Int64), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Concurrency ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CONCURRENCY_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = 0, .MaxValue = 999999999999})
        ' Each PRICE column (both average costs and UnitCost) allows -9999999999.99 to
        ' 9999999999.99: ten integer digits and two decimal places.
        schema.Add(New DecimalValuePropertyInfo() With {.Name = "CurrentAverageCost", .ColumnName = "CURRENT_AVERAGE_COST", .Type = GetType(System.Decimal), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Current Average Cost", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "PRICE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -9999999999.99D, .MaxValue = 9999999999.99D})
        ' QUANTITY columns allow negative values down to -9999999999, so quantities are not
        ' limited to positive numbers here.
        schema.Add(New LongValuePropertyInfo() With {.Name = "CurrentTotalInventoryQuantity", .ColumnName = "CURRENT_TOTAL_INVENTORY_QTY", .Type = GetType(System.Int64), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Current Total Inventory", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "QUANTITY", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -9999999999, .MaxValue = 9999999999})
        ' The only property with a KeyPosition, and the one Fill(Long) filters on. IsAutoNumbered
        ' is set while IsNumberGeneratedUpfront is False, so the property is marked for automatic
        ' numbering without an upfront number.
        schema.Add(New LongValuePropertyInfo() With {.Name = "InventoryTransactionNumber", .ColumnName = "INV_TXN_NO", .Type = GetType(System.Int64), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Inventory Txn Number", .IsAutoNumbered = True, .IsValueType = True, .IsRequired = True, .KeyPosition = 1, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "NUMERIC_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -999999999999, .MaxValue = 999999999999})
        schema.Add(New DecimalValuePropertyInfo() With {.Name = "NewAverageCost", .ColumnName = "NEW_AVERAGE_COST", .Type = GetType(System.Decimal), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "New Average Cost", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "PRICE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -9999999999.99D, .MaxValue = 9999999999.99D})
        ' OrderLineNumber, OrderNumber and ProductCode are the only columns marked
        ' IsAvailableforAdvancedSearch. Line numbers run from 0 to 999.
        schema.Add(New IntegerValuePropertyInfo() With {.Name = "OrderLineNumber", .ColumnName = "ORDER_LINE_NO", .Type = GetType(System.Int32), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Line", .IsValueType = True, .IsAvailableforAdvancedSearch = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "numeric", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = 0, .MaxValue = 999})
        schema.Add(New StringValuePropertyInfo() With {.Name = "OrderNumber", .ColumnName = "ORDER_NO", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Order Number", .IsValueType = True, .IsAvailableforAdvancedSearch = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORDER_NO", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 10})
        ' OrganizationId and OrganizationUnitId both use the ORG type with an 8-character limit,
        ' and neither is required.
        schema.Add(New StringValuePropertyInfo() With {.Name = "OrganizationId", .ColumnName = "ORG_ID", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Organization", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORG", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 8})
        schema.Add(New StringValuePropertyInfo() With {.Name = "OrganizationUnitId", .ColumnName = "ORG_UNIT_ID", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Org Unit", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORG", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 8})
        schema.Add(New StringValuePropertyInfo() With {.Name = "ParentProduct", .ColumnName = "PARENT_PRODUCT", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Parent Product", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "PRODUCT_CODE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 24})
        schema.Add(New StringValuePropertyInfo() With {.Name = "PONumber", .ColumnName = "PO_NUMBER", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "PO Number", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 20})
        schema.Add(New StringValuePropertyInfo() With {.Name = "ProductCode", .ColumnName = "PRODUCT_CODE", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Product Code", .IsValueType = True, .IsRequired = True, .IsAvailableforAdvancedSearch = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "PRODUCT_CODE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 24})
        ' Unlike the transaction number, ProductId cannot be negative: 0 to 999999999999.
        schema.Add(New LongValuePropertyInfo() With {.Name = "ProductId", .ColumnName = "PRODUCT_ID", .Type = GetType(System.Int64), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Product ID", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "NUMERIC_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = 0, .MaxValue = 999999999999})
        ' TotalCost uses the AMOUNT type, which is wider than PRICE: up to 13 integer digits, from
        ' -9999999999999.99 to 9999999999999.99.
        schema.Add(New DecimalValuePropertyInfo() With {.Name = "TotalCost", .ColumnName = "TOTAL_COST", .Type = GetType(System.Decimal), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Total Cost", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "AMOUNT", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -9999999999999.99D, .MaxValue = 9999999999999.99D})
        schema.Add(New DateValuePropertyInfo() With {.Name = "TransactionDate", .ColumnName = "TXN_DATE", .Type = GetType(System.DateTime), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Txn Date", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public})
        schema.Add(New LongValuePropertyInfo() With {.Name = "TransactionQuantity", .ColumnName = "TXN_QTY", .Type = GetType(System.Int64), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Txn Quantity", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "QUANTITY", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -9999999999, .MaxValue = 9999999999})
        schema.Add(New DecimalValuePropertyInfo() With {.Name = "UnitCost", .ColumnName = "UNIT_COST", .Type = GetType(System.Decimal), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Unit Cost", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "PRICE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -9999999999.99D, .MaxValue = 9999999999.99D})
        ' MaxLength comes from the cached application parameter CUS / CUSTOMER_ID_LENGTH each time
        ' a schema is built, so it follows that setting instead of a fixed number. The lookup uses
        ' a new BusinessContext, not this collection's context. CInt throws if the parameter value
        ' is not numeric.
        schema.Add(New StringValuePropertyInfo() With {.Name = "VendorMasterCustomer", .ColumnName = "VENDOR_MAST_CUST", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Vendor ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CUSTOMER_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)})
        schema.Add(New StringValuePropertyInfo() With {.Name = "VendorReferenceNumber", .ColumnName = "VENDOR_REFERENCE_NUMBER", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Vendor Ref", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MaxLength = 20})
        ' The sub ID allows -999 to 999 and is not required.
        schema.Add(New IntegerValuePropertyInfo() With {.Name = "VendorSubCustomer", .ColumnName = "VENDOR_SUB_CUST", .Type = GetType(System.Int32), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Sub ID", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "SUB_SEQUENCE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinValue = -999, .MaxValue = 999})
        schema.Add(New StringValuePropertyInfo() With {.Name = "WarehouseId", .ColumnName = "WAREHOUSE_ID", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Warehouse", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public})

        ' Each code property gets its allowed values from the AppCodeLookup list of values. The
        ' lookup is narrowed by the Subsystem and Type parameters, which are added before
        ' schema.Add. Of the three code columns, only TransactionTypeCode is required.
        Dim adjustmentCodeInfo As New CodePropertyInfo() With {.LookupType = LookupEnums.LookupConfigType.APPLICATIONLISTOFVALUE, .LookupName = "AppCodeLookup", .Name = "AdjustmentCode", .ColumnName = "ADJUSTMENT_CODE", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code, .Caption = "Adjustment Code", .IsValueType = True, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        adjustmentCodeInfo.Parameters.Add(New CodeParameter("Subsystem", "INV", False))
        adjustmentCodeInfo.Parameters.Add(New CodeParameter("Type", "ADJUSTMENT", False))
        schema.Add(adjustmentCodeInfo)

        ' Same lookup and Subsystem as AdjustmentCode; only the Type parameter differs, here
        ' SHIP_VIA.
        Dim shipViaCodeInfo As New CodePropertyInfo() With {.LookupType = LookupEnums.LookupConfigType.APPLICATIONLISTOFVALUE, .LookupName = "AppCodeLookup", .Name = "ShipViaCode", .ColumnName = "SHIP_VIA_CODE", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code, .Caption = "Ship-Via", .IsValueType = True, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        shipViaCodeInfo.Parameters.Add(New CodeParameter("Subsystem", "INV", False))
        shipViaCodeInfo.Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
        schema.Add(shipViaCodeInfo)

        ' Unlike the other two code properties, this one sets IsRequired, so a transaction type
        ' must always be given.
        Dim transactionTypeCodeInfo As New CodePropertyInfo() With {.LookupType = LookupEnums.LookupConfigType.APPLICATIONLISTOFVALUE, .LookupName = "AppCodeLookup", .Name = "TransactionTypeCode", .ColumnName = "TXN_TYPE_CODE", .Type = GetType(System.String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code, .Caption = "Txn Type", .IsValueType = True, .IsRequired = True, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        transactionTypeCodeInfo.Parameters.Add(New CodeParameter("Subsystem", "INV", False))
        transactionTypeCodeInfo.Parameters.Add(New CodeParameter("Type", "TXN_TYPE", False))
        schema.Add(transactionTypeCodeInfo)

        ' Registration happens only here, after all properties and lookup parameters are in place.
        Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns property descriptors for the concrete item type mapped from InventoryTransaction.
    ''' FlattenHierarchy lets a public static PropertyDescriptors declared on a base type be found
    ''' too. When no such method exists, it falls back to TypeDescriptor.GetProperties on that type.
    ''' The method is invoked with no target and no arguments, so it must be static and take no
    ''' parameters, and its result must be a PropertyDescriptorCollection or DirectCast throws.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(InventoryTransaction))
        Dim staticMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors",
                                                                                 System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If staticMethod Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
        End If

        Return DirectCast(staticMethod.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)

    End Function
End Class
End Namespace
