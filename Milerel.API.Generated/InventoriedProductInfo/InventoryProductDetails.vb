' Typed collection of InventoryProductDetail business objects over the INV_PRODUCT_DETAIL table,
' built on BusinessObjectCollection. InitializeClass records the list and item interface types and
' resolves each to its concrete API type through the application, while InitializeSchema registers
' the column, key, range and relationship metadata in Schemas. Rows come in either through Fill
' with the three key values, which rebuilds Filter before calling the parameterless Fill, or
' through the Expand overloads, which Find and FindAll call before matching in memory. The
' remaining members forward to the base class, log at debug level and cast results to this
' collection's types.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace InventoriedProductInfo

    ''' <summary>
    ''' The serialization and binding attributes let instances be serialized and offered to
    ''' data-binding designers as a bindable list rather than as a single object.
    ''' </summary>
    <System.Serializable()> _
    <System.ComponentModel.ListBindable(True)> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.Description("InventoryProductDetails")> _
    Public Class InventoryProductDetails
        Inherits BusinessObjectCollection


#Region "Class Level Variables"
        ''' <summary>
        ''' One shared logger serves every instance; the overloads below log only an entry message
        ''' before delegating.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"

        ''' <summary>
        ''' All four constructors only forward to the matching base constructor and add no state of
        ''' their own, so any setup must go in InitializeClass or InitializeSchema.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes the user, organization and organization unit identifiers and hands them unchanged
        ''' to the base collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds the collection as a named child of ParentObject, which is how a parent business
        ''' object can own this list.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: the class is marked Serializable, so the runtime uses this
        ''' signature to rebuild an instance and the stored state goes straight to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Initialization"

        ''' <summary>
        ''' Fills in the identity fields that the rest of the class depends on, so InitializeSchema
        ''' and Item casts use the types set here.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A blank Name gets the collection's own name, while a name given through the
            ' Name/ParentObject constructor is kept.
            If (Name.Length = 0) Then
                Name = "InventoryProductDetails"
            End If

            ' Tags the collection with the ProductInfo namespace value from the shared
            ' enumeration.
            MilerelNamespace = NamespaceEnum.ProductInfo

            ' _List is this collection's own type; the application maps it to the concrete type
            ' that implements it, which may differ from the declared class.
            Me._List = GetType(InventoryProductDetails)
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)

            ' The item type is recorded the same way, so the items created and returned are the
            ' application's mapped implementation of InventoryProductDetail.
            Me._Item = GetType(InventoryProductDetail)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

            ' Exit log pairs with the entry log above, which helps show in a debug trace whether
            ' initialization finished.
            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region

#Region "Public Overridable Functions"

        '
        'Get reference to a single InventoryProductDetail business Object 
        '   in this InventoryProductDetail collection
        '
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As InventoryProductDetail
            Get
                'If the requested index is within the range of the collection,
                '    then return that requested InventoryProductDetail business object
                If (nIndex >= 0) And (nIndex < Me.Count()) Then
                    ' The range test runs before the base indexer is used, so an index outside
                    ' 0..Count-1 never reaches the base; with Count = 2, indexes 0 and 1 return
                    ' items, while 2 and -1 return Nothing instead of raising an exception, and
                    ' callers must check for Nothing.
                    Return DirectCast(MyBase.Item(nIndex), InventoryProductDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        '
        'Expand the entire collection, then return the first (Find) or every (FindAll)
        '   InventoryProductDetail business object for which the "Match" expression is true.
        '
        Public Function Find(ByVal Match As Predicate(Of InventoryProductDetail)) As InventoryProductDetail
            ' Logging carries the BusinessContext, so entries can be traced back to the calling
            ' context.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of InventoryProductDetail))")
            ' A null predicate is rejected before Expand runs, so no loading work is done for a
            ' bad call.
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' Matching runs over the collection Expand returns, not over whatever items happen to
            ' be loaded already.
            Dim BusObjList As InventoryProductDetails = Expand()
            ' Select and Where are lazy, so FirstOrDefault stops at the first match and later
            ' items are neither cast nor tested; Nothing comes back when nothing matches or the
            ' collection is empty, and DirectCast raises InvalidCastException if an element is not
            ' an InventoryProductDetail.
            Return BusObjList.Select(Function(obj) DirectCast(obj, InventoryProductDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Same contract as Find, but every match is collected rather than the first.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of InventoryProductDetail)) As List(Of InventoryProductDetail)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of InventoryProductDetail))")
            ' Checked before Expand so that a null predicate fails fast with the parameter name
            ' "Match".
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' As in Find, the expanded collection is the source, so results reflect whatever
            ' Expand loads.
            Dim BusObjList As InventoryProductDetails = Expand()
            ' ToList builds a new list in collection order, empty rather than Nothing when no item
            ' matches; changing that list does not add to or remove from this collection.
            Return BusObjList.Select(Function(obj) DirectCast(obj, InventoryProductDetail)).Where(Function(obj) Match(obj)).ToList()
        End Function


        '
        'Expand the entire collection.  This will find the single InventoryProductDetail record in the
        '   database for every InventoryProductDetail business object in this InventoryProductDetail collection.
        '   If the InventoryProductDetail collection is already expanded, then nothing will happen
        '
        Public Shadows Function Expand() As InventoryProductDetails
            ' Shadows hides the base Expand, so a caller holding this object through a base-class
            ' reference gets the base method, without this log line and with the base return type.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' DirectCast succeeds only when the base returns an InventoryProductDetails or
            ' Nothing; any other collection type raises InvalidCastException here.
            Return DirectCast(MyBase.Expand(), InventoryProductDetails)
        End Function


        '
        'Selectively Expand the entire collection.  This will find the single InventoryProductDetail record in the
        '   database for every InventoryProductDetail business object in this InventoryProductDetail 
        '   collection if the InventoryProductDetail collection is already expanded, then nothing will happen
        '   This method will let the developer explicity set the filter to be used in 
        '   expanding the collection.  Set the newFilter parameter with values just as you would for an item
        '   in the Filter Collection; the developer does not need to set an index. 
        '
        '		Filter.Add(newFilter) 
        '
        Public Shadows Function Expand(ByVal newFilter As Filter) As InventoryProductDetails
            ' Same wrapper as Expand(), passing the caller's filter through unchanged.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The base result is cast back to this collection type, so callers can chain typed
            ' members such as Item without their own cast.
            Return DirectCast(MyBase.Expand(newFilter), InventoryProductDetails)
        End Function

        '
        'Selectively Expand the entire collection.  This will find the single InventoryProductDetail record in the
        '   database for every InventoryProductDetail business object in this InventoryProductDetail 
        '   collection if the InventoryProductDetail collection is already expanded, then nothing will happen
        '   This method will let the developer explicity set the filter to be used in 
        '   expanding the collection.  Set the newFilter parameter with values just as you would for an item
        '   in the Filter Collection; the developer does not need to set an index. 
        '
        '		Filter.Add(newFilter) 
        '
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As InventoryProductDetails
            ' The append flag is forwarded untouched; this method adds only logging and the typed
            ' return.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Same cast rule as the other Expand overloads: a base result of another collection
            ' type would fail here.
            Return DirectCast(MyBase.Expand(newFilter, append), InventoryProductDetails)
        End Function

        '
        'This fill method initializes the Filter collection with the primary business object's Keys (for a single business object),
        '    then checks to see whether it has previously been expanded, and expands it based on that criteria.
        '
        Public Overloads Overridable Sub Fill(ByVal ProductId As Long, ByVal WarehouseId As String, ByVal BinLocation As String)
            ' The three parameters are the schema's key columns, ProductId at key position 1,
            ' WarehouseId at 2 and BinLocation at 3, and are added to the filter in that order.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal WarehouseId As String,ByVal BinLocation As String)")
            ' Reset clears any earlier criteria first, so a second Fill call filters on the new
            ' keys alone and not on both sets combined.
            Filter.Reset()
            'Initialize the Filter with the UniqueIdentifier of this object so we might call "Fill()"
            Filter.Add("ProductId", ProductId)
            ' The key values are added as given; empty strings are not rejected, and the filter is
            ' built with them.
            Filter.Add("WarehouseId", WarehouseId)
            Filter.Add("BinLocation", BinLocation)
            ' The parameterless Fill runs only after all three keys are in the filter, so moving
            ' this call above the Add lines would load without the full key.
            Fill()
        End Sub


        '
        'Add method allows developers to add new InventoryProductDetail business objects to this collection
        '
        Public Overloads Overridable Function Add(ByVal Item As InventoryProductDetail) As Integer
            ' Only the log text differs from the base call; the item goes to the base Add
            ' unchanged.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As InventoriedProductInfo.InventoryProductDetail)")
            ' The base Add's own return value is discarded; the index is worked out from Count
            ' below.
            MyBase.Add(Item)
            ' Count - 1 is read after the add, so it is the last position: a collection holding 3
            ' items before the call returns 3, which is the new item's index when the base appends
            ' at the end.
            Return Count - 1
        End Function

        '
        'Add method allows developers to add new InventoryProductDetail business objects to this collection
        '
        Public Overloads Overridable Function Add() As InventoryProductDetail
            ' Parameterless Add lets the base create the item, so it gets the mapped item type set
            ' in InitializeClass.
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The created object is cast to InventoryProductDetail; the cast fails if the base
            ' creates an object of another type.
            Return DirectCast(MyBase.Add(), InventoryProductDetail)
        End Function


        ''' <summary>
        ''' Overridable Shadows both hides the base Remove by name and lets subclasses override this
        ''' typed version.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As InventoryProductDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As InventoriedProductInfo.InventoryProductDetail)")
            ' Removal goes through the base with the same item reference.
            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Builds one Schema describing the table and each property, then registers it in Schemas;
        ''' callers may override the schema name and item caption, and blank arguments fall back to
        ''' the defaults below.
        ''' </summary>
        Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            ' String.IsNullOrEmpty treats Nothing and "" alike, so either argument value selects
            ' the default.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' The default schema name is the full name of the list type recorded in _List, so
                ' InitializeClass must have run before this method.
                objSchema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Inventory Product Detail"
            End If
            ' Table-backed schema: the ColumnName on each property below names a column of this
            ' table.
            objSchema.TableName = "INV_PRODUCT_DETAIL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Boolean flag defaulting to True, so a new detail row starts out active unless set
            ' otherwise.
            Dim pi0 As New BooleanValuePropertyInfo
            With pi0
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = True
            End With
            objSchema.Add(pi0)

            ' Required audit field of at most 20 characters; its TypeRef matches ChangedBy's.
            Dim pi1 As New StringValuePropertyInfo
            With pi1
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 20
            End With
            objSchema.Add(pi1)

            ' The add timestamp has no IsRequired or DefaultValue here, unlike AddedBy.
            Dim pi2 As New DateValuePropertyInfo
            With pi2
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            objSchema.Add(pi2)

            ' Quantity fields share TypeRef "QUANTITY", default 0 and a range of -9999999999 to
            ' 9999999999, ten digits either side, so negative values are allowed here.
            Dim pi3 As New LongValuePropertyInfo
            With pi3
                .Name = "AdjustedQuantity"
                .ColumnName = "ADJUSTED_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Adjusted"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi3)

            ' Same quantity pattern as AdjustedQuantity: required, default 0, negative values
            ' allowed.
            Dim pi4 As New LongValuePropertyInfo
            With pi4
                .Name = "AvailableQuantity"
                .ColumnName = "AVAILABLE_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi4)

            ' Optional date with no default, unlike the required quantities.
            Dim pi5 As New DateValuePropertyInfo
            With pi5
                .Name = "BackorderDate"
                .ColumnName = "BACKORDER_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Back Order Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            objSchema.Add(pi5)

            ' Unlike the other quantities, the lower bound is 0, so a negative backordered amount
            ' falls outside the declared range.
            Dim pi6 As New LongValuePropertyInfo
            With pi6
                .Name = "BackorderedQuantity"
                .ColumnName = "BACKORDERED_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Back Order"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi6)

            ' Third key column; OnUpdate read-only means the value can be set on a new row but not
            ' changed on an existing one, which keeps the row key stable.
            Dim pi7 As New StringValuePropertyInfo
            With pi7
                .Name = "BinLocation"
                .ColumnName = "BIN_LOCATION"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Bin Location"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Private
            End With
            objSchema.Add(pi7)

            ' Modification audit field, 20 characters like AddedBy but not marked required.
            Dim pi8 As New StringValuePropertyInfo
            With pi8
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 20
            End With
            objSchema.Add(pi8)

            ' Modification timestamp with no required flag or default, matching AddedOn.
            Dim pi9 As New DateValuePropertyInfo
            With pi9
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            objSchema.Add(pi9)

            ' The two committed quantities split stock by whether a packing slip exists; both use
            ' the shared quantity rules.
            Dim pi10 As New LongValuePropertyInfo
            With pi10
                .Name = "CommittedQtyWithNoPackingSlip"
                .ColumnName = "COMMITTED_NOPS_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Committed with No Packing Slip"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi10)

            ' Counterpart of CommittedQtyWithNoPackingSlip with the same range and default.
            Dim pi11 As New LongValuePropertyInfo
            With pi11
                .Name = "CommittedQtyWithPackingSlip"
                .ColumnName = "COMMITTED_WPS_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Committed with Packing Slip"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi11)

            ' Allowed range is 0 to 999999999999, twelve digits, the same bounds as ProductId; no
            ' default is set.
            Dim pi12 As New LongValuePropertyInfo
            With pi12
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(pi12)

            ' Defaults to False, the opposite of ActiveFlag's default.
            Dim pi13 As New BooleanValuePropertyInfo
            With pi13
                .Name = "IncludeOnPackingSlipFlag"
                .ColumnName = "INCLUDE_ON_PACKING_SLIP_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include on Packing Slip"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = False
            End With
            objSchema.Add(pi13)

            ' Quantity with the shared signed ten-digit range.
            Dim pi14 As New LongValuePropertyInfo
            With pi14
                .Name = "OnBooksQuantity"
                .ColumnName = "ON_BOOKS_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "On The Books"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi14)

            ' Same rules as OnBooksQuantity.
            Dim pi15 As New LongValuePropertyInfo
            With pi15
                .Name = "OnShelfQuantity"
                .ColumnName = "ON_SHELF_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "On The Shelf"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi15)

            ' The organization and unit fields are capped at 8 characters and share TypeRef "ORG".
            Dim pi16 As New StringValuePropertyInfo
            With pi16
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 8
            End With
            objSchema.Add(pi16)

            ' Same shape as OrganizationId; neither is marked required in this schema.
            Dim pi17 As New StringValuePropertyInfo
            With pi17
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 8
            End With
            objSchema.Add(pi17)

            ' The only Int32 property: a sort-order value from 0 to 999 with default 1, so a new
            ' row gets priority 1 unless set.
            Dim pi18 As New IntegerValuePropertyInfo
            With pi18
                .Name = "PrioritySeq"
                .ColumnName = "PRIORITY_SEQ"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fulfillment Priority"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 1
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(pi18)

            ' First key column; 64-bit and non-negative up to twelve digits; unlike the other two
            ' key columns it is not marked read-only on update.
            Dim pi19 As New LongValuePropertyInfo
            With pi19
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(pi19)

            ' Required signed quantity with default 0, like the other quantity columns.
            Dim pi20 As New LongValuePropertyInfo
            With pi20
                .Name = "ShippedNumberInventoryQuantity"
                .ColumnName = "SHIPPED_NO_INV_QTY"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Shipped"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            objSchema.Add(pi20)

            ' Second key column, read-only on update like BinLocation, and the only property here
            ' offered for advanced search.
            Dim pi21 As New StringValuePropertyInfo
            With pi21
                .Name = "WarehouseId"
                .ColumnName = "WAREHOUSE_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Warehouse"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Private
            End With
            objSchema.Add(pi21)

            ' This property and NetAvailableQuantity set no ColumnName, unlike every table entry
            ' above.
            Dim pi22 As New BooleanValuePropertyInfo
            With pi22
                .Name = "CanSkipUpdateCheck"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Can Skip Update Check"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Private
            End With
            objSchema.Add(pi22)

            ' A 64-bit value with no column, range or default set.
            Dim pi23 As New LongValuePropertyInfo
            With pi23
                .Name = "NetAvailableQuantity"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Net Available Quantity"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Private
            End With
            objSchema.Add(pi23)

            ' List property linking each detail to at most one ProductWarehouse (MinOccurs 0,
            ' MaxOccurs 1), typed through the ProductWarehouses collection interface.
            Dim pi24 As New ListPropertyInfo
            With pi24
                .Name = "WarehouseInfo"
                .Type = GetType(Milerel.API.Generated.ProductInfo.ProductWarehouse)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Warehouse Info"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Private
                ' The relationship is marked Prerequisite and pairs this object's WarehouseId with
                ' the warehouse's WarehouseId, with Copy as its value propagation flag.
                With .Relationship
                    .TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.ProductWarehouses)
                    .MinOccurs = 0
                    .MaxOccurs = 1
                    .RelationshipType = RelationshipTypeEnum.Prerequisite
                    .Add(New RelationshipPair("WarehouseId", "WarehouseId", True, ValuePropogationFlags.Copy))
                End With
            End With
            objSchema.Add(pi24)

            ' Only after this Add is the finished schema available through Schemas; properties
            ' built above but not added to objSchema would be left out.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so binding code can get the item's property descriptors without an instance of
        ''' this collection.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete type registered for the InventoryProductDetail interface, the
            ' same mapping InitializeClass uses.
            Dim classType As System.Type = [Global].App.GetAPITypeForInterface(GetType(InventoryProductDetail))

            ' FlattenHierarchy with Static and Public also finds a public shared
            ' PropertyDescriptors method inherited from a base of the resolved class.
            Dim methodInfo As System.Reflection.MethodInfo = classType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)
            If methodInfo Is Nothing Then
                ' When the resolved type has no such method, the standard TypeDescriptor view of
                ' its public properties is returned.
                Return System.ComponentModel.TypeDescriptor.GetProperties(classType)
            Else
                ' Invoked with no target and no arguments because the method found is static and
                ' parameterless; its result is cast to PropertyDescriptorCollection.
                Return CType(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
