' Holds a typed list of OrderInvoiceSummaryView items and describes to the
' BusinessObjectCollection base the ORD_INVOICE_SUMMARY_VW database view they are read from.
' InitializeClass records the list and item types, and InitializeSchema builds one Schema mapping
' fourteen item properties to view columns, with OrderNumber and OrderLineNumber as its two key
' positions. Fill narrows the shared Filter to exactly those two keys before the base load runs.
' Find and FindAll search the list returned by Expand rather than the raw contents. The typed
' Item, Add and Remove members wrap the untyped base members and log each call, and the shared
' PropertyDescriptors function supplies the item's properties for data binding.
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace OrderInfo
    ''' <summary>
    ''' A collection of OrderInvoiceSummaryView
    ''' </summary>
    ''' <remarks>
    ''' This object is usually returned as the result of a Domain method.
    ''' </remarks>
    <Serializable(),
    System.ComponentModel.Description("OrderInvoiceSummaryViewList"),
    System.ComponentModel.Bindable(True),
    System.ComponentModel.ListBindableAttribute(True)> Public Class OrderInvoiceSummaryViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this class; the Debug calls below pass
        ''' BusinessContext where an instance exists and omit it in the setup methods.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Stand-Alone"

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching base constructor, so any
        ''' per-instance setup belongs in InitializeClass, not here.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Forwards the user, organization and organization unit identifiers unchanged; nothing
        ''' here checks them.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Forwards a name and a parent object; InitializeClass keeps a non-empty name given this
        ''' way instead of applying the default.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

#End Region

#Region "Serialization"

        ''' <summary>
        ''' Deserialization constructor that the Serializable attribute relies on; removing it would
        ''' leave the base serialization state unrestored when a serialized list is read back.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Component Models"

        ''' <summary>
        ''' Prepare the object instance
        ''' </summary> 
        ''' <remarks>
        ''' InitializeClass is called during any constructor call. It provides a common location to write initialization code.
        ''' </remarks>
        Protected Overrides Sub InitializeClass()
            ' Only Debug-level entry and exit messages are written here, with no business context
            ' passed.
            _logger.Debug("Entering InitializeClass()")

            ' A name already set by a constructor wins; the class name becomes the default only
            ' when Name is empty.
            If Me.Name.Length = 0 Then
                Me.Name = "OrderInvoiceSummaryViewList"
            End If

            ' Fixed value assigned on every initialization; it is not derived from any constructor
            ' argument.
            MilerelNamespace = 19


            ' InitializeSchema falls back to _List.FullName for the schema name, so this field
            ' must hold the list type before the schema is built.
            _List = GetType(OrderInvoiceSummaryViewList)
            ' The list type is resolved through GetAPITypeForInterface and stored separately from
            ' the declared type in _List.
            _ListType = GetAPITypeForInterface(_List)

            ' The item type recorded here must match the cast performed by Item, Find and FindAll,
            ' which all treat entries as OrderInvoiceSummaryView.
            _Item = GetType(OrderInvoiceSummaryView)
            _ItemType = GetAPITypeForInterface(_Item)

            ' Reaching this message means all four type fields have been assigned.
            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region

#Region "Custom Properties"
        ''' <summary>
        ''' Returns a OrderInvoiceSummaryView with the specified index
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderInvoiceSummaryView
            Get
                'If the requested index is within the valid range for the collection, we send back the OrderInvoiceSummaryView.
                'Otherwise, we return Nothing.
                If nIndex >= 0 And nIndex < Count Then
                    ' Valid indexes run from 0 to Count - 1; for a list of 3 items, index 2
                    ' returns the third item, while index 3 or -1 returns Nothing instead of
                    ' throwing. Because the check uses And rather than AndAlso, both comparisons
                    ' are always evaluated, which is harmless since neither has side effects.
                    Return CType(MyBase.Item(nIndex), OrderInvoiceSummaryView)
                Else
                    ' Callers must test for Nothing, since an out-of-range index never raises an
                    ' exception here.
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Custom Methods"
        ''' <summary>
        ''' Returns a single OrderInvoiceSummaryView that has the specified property values
        ''' </summary>
        ''' <param name="Match">The predicate to determine the OrderInvoiceSummaryView to be returned.</param>
        ''' <remarks>
        ''' <para>
        ''' This method is used to find the first OrderInvoiceSummaryView that has property values matching the passed property values.
        ''' </para>
        ''' </remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderInvoiceSummaryView)) As OrderInvoiceSummaryView
            ' Every call is logged at Debug level with the business context, so a Find inside a
            ' loop produces one message per call.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderInvoiceSummaryView))")

            ' The null check runs before Expand, so a missing predicate fails fast without
            ' expanding the collection.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' The search runs over what Expand returns, so the items tested carry properties
            ' expanded according to the current Filter rather than the list as first filled.
            Dim list As OrderInvoiceSummaryViewList = Me.Expand()
            ' DirectCast raises InvalidCastException if an entry is not an
            ' OrderInvoiceSummaryView. Evaluation stops at the first match, and the result is
            ' Nothing when no item matches or the list is empty.
            Return list.Select(Of OrderInvoiceSummaryView)(Function(obj) DirectCast(obj, OrderInvoiceSummaryView)).Where(Function(obj) Match(obj)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Returns a list of OrderInvoiceSummaryViews that have the specified property values
        ''' </summary>
        ''' <param name="Match">The predicate to determine the OrderInvoiceSummaryViews to be returned.</param>
        ''' <remarks>
        ''' <para>
        ''' This method is used to find OrderInvoiceSummaryViews that has property values matching the passed property values.
        ''' </para>
        ''' </remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderInvoiceSummaryView)) As List(Of OrderInvoiceSummaryView)
            ' Follows the same logging pattern as Find.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderInvoiceSummaryView))")

            ' As in Find, the argument is checked before any expansion work is done.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' Like Find, FindAll filters the expanded list and not the raw collection contents.
            Dim list As OrderInvoiceSummaryViewList = Me.Expand()
            ' ToList builds a new List holding references to the matching items, in collection
            ' order. Adding or removing entries in it leaves this collection unchanged, but
            ' editing an item's properties affects the shared object. With no matches, the result
            ' is an empty list, not Nothing.
            Return list.Select(Of OrderInvoiceSummaryView)(Function(obj) DirectCast(obj, OrderInvoiceSummaryView)).Where(Function(obj) Match(obj)).ToList()

        End Function

        ''' <summary>
        ''' Expands the Properties of the items contained in the collection.
        ''' </summary>
        ''' <remarks>
        ''' <para>This method expands the properties of the items contained in the collection according to the value of the Filter property.</para>
        ''' </remarks>
        Public Overloads Function Expand() As OrderInvoiceSummaryViewList
            ' This overload only adds logging and a typed return, so the expansion itself happens
            ' entirely in the base class.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result is returned as this list type, which lets Find and FindAll call
            ' Expand and keep working with an OrderInvoiceSummaryViewList.
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' Expands the Properties of the items contained in the collection.
        ''' </summary>
        ''' <remarks>
        ''' <para>This method expands the properties of the items contained in the collection according to the value of the Filter property.</para>
        ''' </remarks>
        Public Overloads Function Expand(newFilter As Filter) As OrderInvoiceSummaryViewList
            ' Supplies a new filter to the base expansion instead of relying on the current Filter
            ' property.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The caller's filter is passed through unchanged.
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Expands the Properties of the items contained in the collection.
        ''' </summary>
        ''' <remarks>
        ''' <para>This method expands the properties of the items contained in the collection according to the value of the Filter property.</para>
        ''' </remarks>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As OrderInvoiceSummaryViewList
            ' The append flag is passed straight to the base; this wrapper gives it no meaning of
            ' its own.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Both arguments go to the base in the same order they were received.
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Fills the collection based on the specified criteria.
        ''' </summary>
        ''' <remarks>
        ''' <para>The Fill method calls the FillCollection Data Portal method. The Data Portal 
        ''' method will return either a list of properties</para>
        ''' </remarks>
        Public Overridable Overloads Sub Fill(OrderNumber As String, OrderLineNumber As Decimal)
            ' Loads the collection for a single order line, identified by the same two values the
            ' schema marks as key positions 1 and 2.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
            ' Resetting first keeps criteria from an earlier Fill or filter setup from being
            ' combined with the two added below.
            Filter.Reset()


            ' The string "OrderNumber" must match the Name given to the OrderNumber property in
            ' InitializeSchema.
            Filter.Add("OrderNumber", OrderNumber)

            ' Likewise matches the OrderLineNumber Name; the schema limits that value to the range
            ' -999 to 999.
            Filter.Add("OrderLineNumber", OrderLineNumber)


            ' Calls the parameterless Fill once both criteria are in place; calling it before the
            ' Add lines would run with an empty filter.
            Fill()
        End Sub
#End Region

#Region "Add and Remove"

        ''' <summary>
        ''' Add an item to the collection.
        ''' </summary>
        ''' <remarks>The added item will have its Status property set to New.</remarks>
        Public Overridable Overloads Function Add(ByVal Item As OrderInvoiceSummaryView) As Integer
            ' This log text spells "Execuint" as shown; searches of the log for this message must
            ' use that exact text.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderInvoiceSummaryView)")
            ' The item is handed to the base Add as it is, with no check for Nothing or
            ' duplicates.
            MyBase.Add(Item)
            ' Returns Count - 1 after the add, for example 3 when the list held three items
            ' before; this equals the new item's index only if the base appends at the end.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Adds an OrderInvoiceSummaryView to the list.
        ''' </summary>
        ''' <remarks>New business objects should always be added by using their New method.</remarks>
        Public Overridable Overloads Function Add() As OrderInvoiceSummaryView
            ' Creates the new item through the base rather than accepting one from the caller.
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base result is returned as OrderInvoiceSummaryView, so it must be an item of
            ' that type.
            Return MyBase.Add()
        End Function


        ''' <summary>
        ''' Remove an item from the collection.
        ''' </summary>
        ''' <param name="Item">The item to be removed from the collection.</param> 
        ''' <remarks>
        ''' <para>This method does not affect the data in the data store.</para>
        ''' </remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderInvoiceSummaryView)
            ' Removal affects only this in-memory collection, as the remarks state.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderInvoiceSummaryView)")
            ' The item is passed to the base as it is; this wrapper does no extra handling for an
            ' item that is not in the list.
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema Methods"
        ''' <summary>
        ''' Defines the Schemas for the object
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' Builds the metadata the base class uses to map item properties to columns of the
            ' view.
            _logger.Debug("Entering InitializeSchema")

            ' A new Schema is created on every call, so calling this twice adds a second schema to
            ' Schemas.
            Dim objSchema As Schema = New Schema()
            ' An explicit full name overrides the default; an empty or Nothing argument falls back
            ' to _List.FullName, which InitializeClass must have set.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = Me._List.FullName
            End If

            ' The caption follows the same rule: it is used when given, and the fixed "Order
            ' Invoice Summary View" text is used otherwise.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Order Invoice Summary View"
            End If

            ' Every ColumnName below must exist in this view; their spelling and casing are kept
            ' as given, for example "Actual_Posted_Paid_Amount" and "Currency_Code".
            objSchema.TableName = "ORD_INVOICE_SUMMARY_VW"
            objSchema.UsePrimarySearchGroup = True
            ' The object is marked as a view rather than a table.
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' One descriptor variable is declared per property; the fourteen entries are added in
            ' alphabetical order by Name.
            Dim pi As DecimalValuePropertyInfo
            Dim pi0 As DecimalValuePropertyInfo
            Dim pi1 As DecimalValuePropertyInfo
            Dim pi2 As DecimalValuePropertyInfo
            Dim pi3 As DecimalValuePropertyInfo
            Dim pi4 As DecimalValuePropertyInfo
            Dim pi5 As StringValuePropertyInfo
            Dim pi6 As StringValuePropertyInfo
            Dim pi7 As DateValuePropertyInfo
            Dim pi8 As StringValuePropertyInfo
            Dim pi9 As StringValuePropertyInfo
            Dim pi10 As DecimalValuePropertyInfo
            Dim pi11 As StringValuePropertyInfo
            Dim pi12 As DecimalValuePropertyInfo
            ' Each entry follows the same steps: create the typed property info, set its fields in
            ' a With block, then add it to the schema.
            pi = New DecimalValuePropertyInfo()
            With pi
                .Name = "ActualBalanceAmount"
                .ColumnName = "actual_balance_amount"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Actual Balance Amount"
                .IsValueType = True
                ' ActualBalanceAmount is the only property in this schema marked available for
                ' advanced search.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                ' The amount bounds allow 13 integer digits and 2 decimals, from -9999999999999.99
                ' to 9999999999999.99; the same bounds are repeated for all six amount properties.
                .MinValue = CType(-9999999999999.99, Decimal)
                .MaxValue = CType(9999999999999.99, Decimal)
            End With
            objSchema.Add(pi)
            pi0 = New DecimalValuePropertyInfo()
            With pi0
                .Name = "ActualNetBilledAmount"
                .ColumnName = "actual_net_billed_amount"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Actual Net Billed Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(-9999999999999.99, Decimal)
                .MaxValue = CType(9999999999999.99, Decimal)
            End With
            objSchema.Add(pi0)
            pi1 = New DecimalValuePropertyInfo()
            With pi1
                .Name = "ActualPostedPaidAmount"
                .ColumnName = "Actual_Posted_Paid_Amount"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Actual Posted Paid Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(-9999999999999.99, Decimal)
                .MaxValue = CType(9999999999999.99, Decimal)
            End With
            objSchema.Add(pi1)
            pi2 = New DecimalValuePropertyInfo()
            With pi2
                .Name = "BaseBalanceAmount"
                .ColumnName = "base_balance_amount"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Base Balance Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(-9999999999999.99, Decimal)
                .MaxValue = CType(9999999999999.99, Decimal)
            End With
            objSchema.Add(pi2)
            pi3 = New DecimalValuePropertyInfo()
            With pi3
                .Name = "BaseNetBilledAmount"
                .ColumnName = "base_net_billed_amount"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Base Net Billed Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(-9999999999999.99, Decimal)
                .MaxValue = CType(9999999999999.99, Decimal)
            End With
            objSchema.Add(pi3)
            pi4 = New DecimalValuePropertyInfo()
            With pi4
                .Name = "BasePostedPaidAmount"
                .ColumnName = "base_posted_paid_amount"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Base Posted Paid Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(-9999999999999.99, Decimal)
                .MaxValue = CType(9999999999999.99, Decimal)
            End With
            objSchema.Add(pi4)
            pi5 = New StringValuePropertyInfo()
            With pi5
                .Name = "CurrencyCode"
                .ColumnName = "Currency_Code"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Currency"
                .IsValueType = True
                ' CurrencyCode is required but, unlike LineStatusCode, which shares the CODE_CODE
                ' TypeRef, it is given no MinLength or MaxLength.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(pi5)
            pi6 = New StringValuePropertyInfo()
            With pi6
                .Name = "Description"
                .ColumnName = "description"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = AccessModifiers.Public
                ' Description accepts 0 to 100 characters even though it is marked required, so an
                ' empty string is not excluded by length.
                .MinLength = 0
                .MaxLength = 100
            End With
            objSchema.Add(pi6)
            pi7 = New DateValuePropertyInfo()
            With pi7
                .Name = "InvoiceDate"
                .ColumnName = "invoice_date"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Invoice Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The date property carries the TypeRef "datetime" and has no range limits.
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(pi7)
            pi8 = New StringValuePropertyInfo()
            With pi8
                .Name = "InvoiceNumber"
                .ColumnName = "invoice_no"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Invoice Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "INVOICE_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' InvoiceNumber may hold at most 10 characters and is not marked required.
                .MaxLength = 10
            End With
            objSchema.Add(pi8)
            pi9 = New StringValuePropertyInfo()
            With pi9
                .Name = "LineStatusCode"
                .ColumnName = "line_status_code"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line Status Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' LineStatusCode is capped at 24 characters.
                .MaxLength = 24
            End With
            objSchema.Add(pi9)
            pi10 = New DecimalValuePropertyInfo()
            With pi10
                .Name = "OrderLineNumber"
                .ColumnName = "order_line_no"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .IsRequired = True
                ' OrderLineNumber is the second part of the key, which is why Fill filters on it
                ' together with OrderNumber.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' Order line numbers are bounded to the range -999 to 999.
                .MinValue = CType(-999, Decimal)
                .MaxValue = CType(999, Decimal)
            End With
            objSchema.Add(pi10)
            pi11 = New StringValuePropertyInfo()
            With pi11
                .Name = "OrderNumber"
                .ColumnName = "order_no"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                ' OrderNumber is the first key position and is limited to 10 characters by the
                ' lines below.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(pi11)
            pi12 = New DecimalValuePropertyInfo()
            With pi12
                .Name = "PayPriority"
                .ColumnName = "pay_priority"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Pay Priority"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' PayPriority is bounded to the range -999999 to 999999 and is required.
                .MinValue = CType(-999999, Decimal)
                .MaxValue = CType(999999, Decimal)
            End With
            objSchema.Add(pi12)

            'Add the schema to the collection.
            Schemas.Add(objSchema)

            ' By this point the finished schema has been added to Schemas.
            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region "Component Model"
        ''' <summary>
        ''' Shared, so binding code can get the item's property list without creating a collection
        ''' instance.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Descriptors are read from the API type resolved for the item, not from the list
            ' type.
            Dim t As Type = GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderInvoiceSummaryView))
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection

            ' Looks for a public static PropertyDescriptors method, including one inherited from a
            ' base class through FlattenHierarchy. Because GetMethod matches by name alone, more
            ' than one public static method with that name would raise AmbiguousMatchException.
            Dim methodPD As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static)
            ' When the item type has no such method, the descriptors fall back to
            ' TypeDescriptor.GetProperties on that type.
            If methodPD Is Nothing Then
                pdc = ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                ' The method is invoked as static with no arguments, and its result must be a
                ' PropertyDescriptorCollection for the DirectCast to succeed.
                pdc = DirectCast(methodPD.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

            ' Either path yields the collection from the item type, so binding sees the same
            ' properties whichever branch ran.
            Return pdc
        End Function

#End Region

    End Class
End Namespace
