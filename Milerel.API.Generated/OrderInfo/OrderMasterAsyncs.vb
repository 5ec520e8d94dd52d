' Defines a typed collection of order master async business objects on top of a generic
' business-object collection base. The constructors pass their arguments to the base unchanged.
' InitializeClass records the list and item types and resolves a concrete type for each.
' InitializeSchema describes the ORDER_MASTER_ASYNC table column by column, and its default schema
' name depends on the _List value that InitializeClass sets. Find and FindAll search the result of
' Expand and cast each element before testing it. Fill(Long) rebuilds the shared Filter to a
' single id criterion before loading, and the typed Add, Remove, Item and Expand members wrap base
' calls with casts and debug logging.
Option Strict On
Option Explicit On
Option Infer On

Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo

    ''' <summary>
    ''' A collection of <see cref="OrderMasterAsync"/> objects to provide ADO.NET like access to <see cref="OrderMasterAsync"/> objects.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("OrderMasterAsyncs")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class OrderMasterAsyncs
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by all instances. The find, expand, fill, add and remove members log
        ''' with BusinessContext, while InitializeClass and InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' None of the constructor overloads adds work of its own; each passes its arguments
        ''' straight to the matching base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit identifiers go to the base unchanged; this
        ''' class never reads them itself.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' The name and parent object are handed to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This signature is the one .NET custom serialization uses to rebuild an instance from
        ''' SerializationInfo. It defers entirely to the base, so nothing beyond what the base
        ''' restores is restored here.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the collection's identity and type metadata: a default name, the namespace value,
        ''' and the list and item types, each paired with the type App resolves for it.
        ''' InitializeSchema falls back to _List.FullName for its schema name, so _List must already
        ''' be set when the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' An existing name is kept and only an empty one becomes "OrderMasterAsyncs". For
            ' example, a collection whose Name is already "Pending" stays "Pending".
            If (Name.Length = 0) Then Name = "OrderMasterAsyncs"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

            ' _List holds this declared collection type, and _ListType holds whatever
            ' App.GetAPITypeForInterface maps it to; _Item and _ItemType follow the same pairing
            ' for the element type.
            _List = GetType(OrderMasterAsyncs)
            _ListType = App.GetAPITypeForInterface(_List)

            _Item = GetType(OrderMasterAsync)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Allows the collection to be navigated like an array.
        ''' </summary>
        ''' <returns>The <see cref="OrderMasterAsync"/> at the index, or Nothing when the index is out of range.</returns>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderMasterAsync
            Get
                ' Both bounds are checked so an out-of-range index returns Nothing instead of
                ' reaching the base indexer. With Count = 3, indexes 0 to 2 return items, while -1
                ' and 3 return Nothing.
                If (nIndex >= 0 And nIndex < (MyBase.Count)) Then
                    ' CType raises InvalidCastException if the stored element is not an
                    ' OrderMasterAsync.
                    Return CType(MyBase.Item(nIndex), OrderMasterAsync)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first element of the expanded collection that satisfies Match, or Nothing
        ''' when none does, including when the expanded collection is empty. Elements are tested in
        ''' the enumeration order of the Expand result, so when two elements match, the earlier one
        ''' is returned.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of OrderMasterAsync)) As OrderMasterAsync
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderMasterAsync))")
            ' The predicate is checked up front so that a missing predicate raises
            ' ArgumentNullException naming Match, rather than failing later inside the query.
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' The search runs over Expand() rather than Me, so any change to what Expand returns
            ' changes what both Find and FindAll can see.
            Dim o As OrderMasterAsyncs = Expand()
            ' Select comes before Where, so each element is cast before the predicate runs. An
            ' element of another type therefore stops the query with InvalidCastException instead
            ' of being skipped.
            Return (From obj As BusinessObject In o _
                        Select item = CType(obj, OrderMasterAsync) _
                        Where Match(item)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find but gathers every match into a new List in enumeration order. When
        ''' nothing matches, the result is an empty list, never Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of OrderMasterAsync)) As System.Collections.Generic.List(Of OrderMasterAsync)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMasterAsync))")
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            Dim o As OrderMasterAsyncs = Expand()
            ' ToList runs the query at once, so the returned list holds the matches found at call
            ' time and does not follow later changes to the collection.
            Return (From obj As BusinessObject In o _
                        Select item = CType(obj, OrderMasterAsync) _
                        Where Match(item)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload logs, calls the base Expand with the same arguments and casts the
        ''' result to OrderMasterAsyncs. A Nothing result passes through the cast as Nothing, and a
        ''' result of another collection type raises InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As OrderMasterAsyncs
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderMasterAsyncs)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As OrderMasterAsyncs
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderMasterAsyncs)
        End Function

        ''' <summary>
        ''' Both newFilter and append are forwarded unchanged; how append combines the results is
        ''' decided by the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderMasterAsyncs
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderMasterAsyncs)
        End Function

        ''' <summary>
        ''' Loads by id: the shared Filter is rebuilt to hold a single criterion, and then the
        ''' parameterless Fill is called.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderMasterAsyncId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderMasterAsyncId As Long)")
            ' Reset runs first so that criteria left on Filter by earlier calls are cleared before
            ' the id criterion is added. Keep the order Reset, Add, Fill.
            Filter.Reset()
            ' The criterion is keyed by the property name OrderMasterAsyncId, not by the column
            ' name ORDER_MASTER_ASYNC_ID, and the value is passed as text. For example, id 4512
            ' becomes "4512".
            Filter.Add("OrderMasterAsyncId", CStr(OrderMasterAsyncId))
            Fill()
        End Sub

        ''' <summary>
        ''' Returns Count minus one, read after the base Add runs. For example, if the collection
        ''' holds three items after the call, the result is 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderMasterAsync) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMasterAsync)")
            ' The widening cast selects the base overload that takes a BusinessObject.
            MyBase.Add(CType(Item, BusinessObject))
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Returns whatever the parameterless base Add returns, cast to OrderMasterAsync. A
        ''' different element type raises InvalidCastException.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderMasterAsync
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderMasterAsync)
        End Function

        ''' <summary>
        ''' The item is widened to BusinessObject so that the base Remove overload is the one
        ''' called.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderMasterAsync)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMasterAsync)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' Builds the single Schema for this collection and registers it in Schemas. Each column of
        ''' ORDER_MASTER_ASYNC becomes a property-info object linking a property Name to its
        ''' ColumnName, with type, caption, required flag and a length or value range. Twenty-six
        ''' properties are added, ten of them marked required, and OrderMasterAsyncId is the only
        ''' one given a KeyPosition.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim obj As New Schema

            ' An empty or Nothing strFullName falls back to the list type's full name, which
            ' relies on InitializeClass having set _List.
            If (Not String.IsNullOrEmpty(strFullName)) Then
                obj.Name = strFullName
            Else
                obj.Name = _List.FullName
            End If
            ' An empty or Nothing strItemCaption likewise falls back to the fixed text "Order
            ' Master Async".
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                obj.ItemCaption = strItemCaption
            Else
                obj.ItemCaption = "Order Master Async"
            End If

            ' Every ColumnName below refers to a column of this table.
            obj.TableName = "ORDER_MASTER_ASYNC"
            obj.UsePrimarySearchGroup = True
            obj.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' String columns declare a length range; AddedBy allows 0 to 20 characters. IsRequired
            ' is set independently of length, and here it is True, as it also is for AddedOn,
            ' ConcurrencyId, the key, the organization, payor, status and receipt type columns.
            Dim oAddedBy As New StringValuePropertyInfo
            With oAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            obj.Add(oAddedBy)

            Dim oAddedOn As New DateValuePropertyInfo
            With oAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The default is computed once, when this method runs, as today's date at
                ' midnight. It stays at that date for as long as this Schema object is in use.
                .DefaultValue = DateTime.Today.Date
            End With
            obj.Add(oAddedOn)

            Dim oBatch As New StringValuePropertyInfo
            With oBatch
                .Name = "Batch"
                .ColumnName = "BATCH"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Batch"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BATCH_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 10
            End With
            obj.Add(oBatch)

            Dim oBillMasterCustomerId As New StringValuePropertyInfo
            With oBillMasterCustomerId
                .Name = "BillMasterCustomerId"
                .ColumnName = "BILL_MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bill Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 12
            End With
            obj.Add(oBillMasterCustomerId)

            ' Integer columns use MinValue and MaxValue instead of lengths. Bill, payor and ship
            ' sub-customer ids are each limited to 0 through 999.
            Dim oBillSubCustomerId As New IntegerValuePropertyInfo
            With oBillSubCustomerId
                .Name = "BillSubCustomerId"
                .ColumnName = "BILL_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bill Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            obj.Add(oBillSubCustomerId)

            Dim oCCTransactionId As New StringValuePropertyInfo
            With oCCTransactionId
                .Name = "CCTransactionId"
                .ColumnName = "CC_TXN_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "CC Transaction Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            obj.Add(oCCTransactionId)

            Dim oChangedBy As New StringValuePropertyInfo
            With oChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            obj.Add(oChangedBy)

            Dim oChangedOn As New DateValuePropertyInfo
            With oChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            obj.Add(oChangedOn)

            Dim oCheckReference As New StringValuePropertyInfo
            With oCheckReference
                .Name = "CheckReference"
                .ColumnName = "CHECK_REFERENCE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Check Reference"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            obj.Add(oCheckReference)

            ' ConcurrencyId is required, defaults to 0, and may range from -999999999999 to
            ' 999999999999, twelve nines on each side.
            Dim oConcurrencyId As New LongValuePropertyInfo
            With oConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            obj.Add(oConcurrencyId)

            Dim oCurrencyCode As New StringValuePropertyInfo
            With oCurrencyCode
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Currency Code"
                .IsValueType = True
                ' IsReadOnly.OnUpdate marks CurrencyCode as not changeable on update;
                ' OrderMasterAsyncId is the only other property flagged this way.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CURRENCY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            obj.Add(oCurrencyCode)

            Dim oOrderDate As New DateValuePropertyInfo
            With oOrderDate
                .Name = "OrderDate"
                .ColumnName = "ORDER_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            obj.Add(oOrderDate)

            ' This is the key column: KeyPosition 1, auto-numbered, and the only property with
            ' IsNumberGeneratedUpfront set to True. Its values run from 0 to 999999999999 and are
            ' read-only on update.
            Dim oOrderMasterAsyncId As New LongValuePropertyInfo
            With oOrderMasterAsyncId
                .Name = "OrderMasterAsyncId"
                .ColumnName = "ORDER_MASTER_ASYNC_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Master Async Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            obj.Add(oOrderMasterAsyncId)

            Dim oOrderNumber As New StringValuePropertyInfo
            With oOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 10
            End With
            obj.Add(oOrderNumber)

            Dim oOrderRejectReason As New StringValuePropertyInfo
            With oOrderRejectReason
                .Name = "OrderRejectReason"
                .ColumnName = "ORDER_REJECT_REASON"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Reject Reason"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 80
            End With
            obj.Add(oOrderRejectReason)

            Dim oOrganizationId As New StringValuePropertyInfo
            With oOrganizationId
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            obj.Add(oOrganizationId)

            Dim oOrganizationUnitId As New StringValuePropertyInfo
            With oOrganizationUnitId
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            obj.Add(oOrganizationUnitId)

            Dim oPayorMasterCustomerId As New StringValuePropertyInfo
            With oPayorMasterCustomerId
                .Name = "PayorMasterCustomerId"
                .ColumnName = "PAYOR_MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Payor Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' The other master customer ids are fixed at 12 characters, but this maximum is
                ' read from the cached application parameter CUS / CUSTOMER_ID_LENGTH, through a
                ' new BusinessContext, each time the schema is built. CInt converts the value, so
                ' "12" gives 12, and text that is not a number raises InvalidCastException.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            obj.Add(oPayorMasterCustomerId)

            Dim oPayorSubCustomerId As New IntegerValuePropertyInfo
            With oPayorSubCustomerId
                .Name = "PayorSubCustomerId"
                .ColumnName = "PAYOR_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Payor Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            obj.Add(oPayorSubCustomerId)

            Dim oProcessedToProductionDate As New DateValuePropertyInfo
            With oProcessedToProductionDate
                .Name = "ProcessedToProductionDate"
                .ColumnName = "PROCESSED_TO_PRODUCTION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Processed To Production Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            obj.Add(oProcessedToProductionDate)

            Dim oProcessedToProductionFlag As New BooleanValuePropertyInfo
            With oProcessedToProductionFlag
                .Name = "ProcessedToProductionFlag"
                .ColumnName = "PROCESSED_TO_PRODUCTION_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Processed To Production "
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With
            obj.Add(oProcessedToProductionFlag)

            ' ProcessingStatusCode and ReceiptTypeCode share TypeRef CODE_CODE and a 24-character
            ' limit, and both are required.
            Dim oProcessingStatusCode As New StringValuePropertyInfo
            With oProcessingStatusCode
                .Name = "ProcessingStatusCode"
                .ColumnName = "PROCESSING_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Processing Status"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            obj.Add(oProcessingStatusCode)

            ' ReceiptNumber is held as Decimal and, unlike the Long key that shares its NUMERIC_ID
            ' TypeRef, declares no MinValue or MaxValue.
            Dim oReceiptNumber As New DecimalValuePropertyInfo
            With oReceiptNumber
                .Name = "ReceiptNumber"
                .ColumnName = "RECEIPT_NO"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Receipt Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            obj.Add(oReceiptNumber)

            Dim oReceiptTypeCode As New StringValuePropertyInfo
            With oReceiptTypeCode
                .Name = "ReceiptTypeCode"
                .ColumnName = "RECEIPT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Receipt Type"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            obj.Add(oReceiptTypeCode)

            Dim oShipMasterCustomerId As New StringValuePropertyInfo
            With oShipMasterCustomerId
                .Name = "ShipMasterCustomerId"
                .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 12
            End With
            obj.Add(oShipMasterCustomerId)

            Dim oShipSubCustomerId As New IntegerValuePropertyInfo
            With oShipSubCustomerId
                .Name = "ShipSubCustomerId"
                .ColumnName = "SHIP_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            obj.Add(oShipSubCustomerId)

            ' The schema is registered only after all 26 properties have been added to it.
            Me.Schemas.Add(obj)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns property descriptors for the item type that App resolves. If that type has a
        ''' public static PropertyDescriptors method, its result is used; otherwise the descriptors
        ''' come from TypeDescriptor.GetProperties on the same type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim oType As Type = App.GetAPITypeForInterface(GetType(OrderMasterAsync))
            ' FlattenHierarchy lets the lookup find a public static method declared on a base
            ' class of the resolved type. Invoke(Nothing, Nothing) then calls it with no instance
            ' and no arguments, so the method found must take no parameters.
            Dim oMethod As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.[Static] Or Reflection.BindingFlags.[Public] Or Reflection.BindingFlags.FlattenHierarchy)
            If oMethod IsNot Nothing Then
                Return CType(oMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            Else
                ' The fallback reflects the resolved type rather than OrderMasterAsync itself, so
                ' the descriptors come from that type's properties.
                Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
            End If
        End Function

    End Class

End Namespace
