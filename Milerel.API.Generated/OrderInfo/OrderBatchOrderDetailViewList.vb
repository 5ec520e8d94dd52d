' Gives typed access to a collection of OrderBatchOrderDetailView items by wrapping
' BusinessObjectCollection and casting every base result to the item or list type. InitializeClass
' records the interface types for list and item and resolves their concrete API types through App.
' InitializeSchema then builds a Schema mapping nine properties to columns of
' ORD_BATCH_ORDER_DETAIL_VW. It reads _List.FullName, so it depends on InitializeClass having run
' first. Find, FindAll and Fill all route through the shadowed Expand overloads. A shared logger
' records entry into each method.
Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports TIMSS
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo
    ''' <summary>
    ''' Serializable goes with the SerializationInfo constructor below, so the collection can be
    ''' rebuilt from a serialized stream. Bindable and ListBindable mark the class for data-binding
    ''' use.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("OrderBatchOrderDetailViewList"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class OrderBatchOrderDetailViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, so entries from all collections of this type go
        ''' through the same logger for the current class.
        ''' </summary>
        private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region " Constructors for OrderBatchOrderDetailViewList"

		''' <summary>
		''' Each constructor only forwards its arguments to the matching base constructor and sets
		''' no state of its own. Type and schema set-up happen in the overridden initialization
		''' methods instead.
		''' </summary>
		Public Sub New()
            MyBase.New()
		End Sub

       Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
           MyBase.new(UserId,OrgId,OrgUnitId)
       End Sub

		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.new(Name, ParentObject)
		End Sub
		'This is one of the methods requierd to support remoting. It helps perform deserialization of the object
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
#Region " InitializeClass for OrderBatchOrderDetailViewList"
        Protected Overrides Sub InitializeClass()
            Const METHOD_NAME As String = "InitializeClass"
            _logger.Debug("Entering " & METHOD_NAME & "()")

            ' A name that is already set, for example through the Name and ParentObject
            ' constructor, is kept. Only an empty name falls back to the class name.
            If Me.Name.Length = 0 Then
                Name = "OrderBatchOrderDetailViewList"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
		    ' _List and _Item hold the interface types, while _ListType and _ItemType hold the
		    ' concrete API types App maps them to. InitializeSchema later reads _List.FullName, so
		    ' this assignment must happen before it.
		    _List = GetType(OrderBatchOrderDetailViewList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderBatchOrderDetailView)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting " & METHOD_NAME & "()")
        End Sub
#End Region
#Region " Item"
        Default Public ReadOnly Property Item(nIndex As Integer) As OrderBatchOrderDetailView
            Get
                ' An index that is negative or not below Count yields Nothing rather than an
                ' exception, so callers must check for Nothing. For example, with 3 items index 2
                ' returns the last item and index 3 returns Nothing.
                If (nIndex >= 0) And (nIndex < Me.Count) Then
                    Return DirectCast(MyBase.Item(nIndex), OrderBatchOrderDetailView)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region
#Region " Find "

        Public Function Find(Match As Predicate(Of OrderBatchOrderDetailView)) As OrderBatchOrderDetailView
            Const METHOD_NAME As String = "Find"
            _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "(Match As Predicate(Of OrderBatchOrderDetailView))")

            ' A null predicate is rejected up front instead of failing later inside the LINQ
            ' chain.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expand() runs again on each search, and the first element of its result that
            ' satisfies Match is returned. Nothing comes back when no element matches or the
            ' result is empty. Every element is cast to OrderBatchOrderDetailView, so an element
            ' of any other type raises InvalidCastException.
            dim objResult as OrderBatchOrderDetailView = _
                Expand().Select(function(obj) DirectCast(obj, OrderBatchOrderDetailView)).Where(FUNCTION(obj) Match(obj)).FirstOrDefault()

            Return objResult
        End Function

#End Region
#Region " FindAll "

        Public Function FindAll(Match As Predicate(Of OrderBatchOrderDetailView)) As System.Collections.Generic.List( Of OrderBatchOrderDetailView )
            Const METHOD_NAME As String = "FindAll"
            _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "(Match As Predicate(Of OrderBatchOrderDetailView))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Follows the same path as Find but collects every match. ToList builds a new list, so
            ' changing it does not change this collection, and an empty list rather than Nothing
            ' is returned when nothing matches.
            dim objResult as System.Collections.Generic.List(Of OrderBatchOrderDetailView) = _
                Expand().Select(function(obj) DirectCast(obj, OrderBatchOrderDetailView)).Where(function(obj) Match(obj)).ToList()

            Return objResult
        End Function

#End Region

#Region " Expand "
		''' <summary>
		''' Shadows hides the base overloads so callers get this typed list back. The DirectCast
		''' raises InvalidCastException if the base returns a collection of another type.
		''' </summary>
		Public Shadows function Expand() As OrderBatchOrderDetailViewList
            Const METHOD_NAME As String = "Expand"
            _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "()")

			return DirectCast(MyBase.Expand(), OrderBatchOrderDetailViewList)
		End function

        Public Shadows function Expand(newFilter As Filter) As OrderBatchOrderDetailViewList
            Const METHOD_NAME As String = "Expand"
            _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "(newFilter As Filter)")

			return DirectCast(MyBase.expand(newFilter), OrderBatchOrderDetailViewList)
		End function

        ''' <summary>
        ''' append is passed through unchanged, and its effect on existing items is decided by the
        ''' base implementation.
        ''' </summary>
        Public Shadows function Expand(newFilter As Filter, ByVal append As Boolean) As OrderBatchOrderDetailViewList
            Const METHOD_NAME As String = "Expand"
            _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "(newFilter As Filter, ByVal append As Boolean)")

			return DirectCast(MyBase.Expand(newFilter, append), OrderBatchOrderDetailViewList)
		End function
#End Region
#Region " Populate List "
        ''' <summary>
		''' Populate the list using the Expand method
		''' </summary>
		''' <remarks></remarks>
		Public Overridable Sub Fill()
            Const METHOD_NAME As String = "Fill"
            _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "()")

            ' Resetting the filter first means Expand runs without criteria left over from earlier
            ' calls. The list Expand returns is ignored, and Fill itself returns nothing.
            Me.Filter.Reset()

            Expand()

        End Sub
#End Region
#Region " AddNewItem "
			''' <summary>
			''' Add a new OrderBatchOrderDetailViewList object to this list
			''' </summary>
			''' <remarks></remarks>
			Public overridable Shadows Function Add(Item As OrderBatchOrderDetailView) As Integer
                Const METHOD_NAME As String = "Add"
                _logger.Debug(BusinessContext, "Execuint " & METHOD_NAME &"(ByVal Item As OrderInfo.OrderBatchOrderDetailView)")

				' The call goes through MyBase to the BusinessObject overload, so it cannot
				' resolve to this same method and recurse.
				MyBase.Add(DirectCast(Item, BusinessObject))
                ' The index is taken from Count after the add, which assumes the base appends at
                ' the end. Adding to a list of 4 items gives Count 5 and returns 4.
                Return (Me.Count - 1)
			End Function
			''' <summary>
			''' Adds a OrderBatchOrderDetailViewList object to this list
			''' </summary>
			''' <remarks></remarks>
            Public Overridable Shadows Function Add() As OrderBatchOrderDetailView
                Const METHOD_NAME As String = "Add"
                _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "()")

				' Whatever the parameterless base Add returns is cast to the item type, so a
				' result of any other type raises InvalidCastException.
				Return DirectCast(MyBase.Add(), OrderBatchOrderDetailView)
			End Function
#End Region
#Region " RemoveItem "
			''' <summary>
			''' Removes the OrderBatchOrderDetailViewList object from the list
			''' </summary>
			''' <remarks></remarks>
            Public Overridable Shadows Sub Remove(ByVal Item As OrderBatchOrderDetailView)
                Const METHOD_NAME As String = "Remove"
                _logger.Debug(BusinessContext, "Executing " & METHOD_NAME & "(ByVal Item As OrderInfo.OrderBatchOrderDetailView)")

                ' The item is passed as is, so the base Remove decides what happens when it is
                ' Nothing or not in the list.
                MyBase.Remove(Item)
            End Sub
#End Region
#Region " InitializeSchema "
        Protected Overrides Sub InitializeSchema(Optional strFullName as string = "", Optional strItemCaption as String = "")
            Const METHOD_NAME As String = "InitializeSchema"
            _logger.Debug("Entering " & METHOD_NAME)

            Dim objSchema As New Schema
            ' Each optional argument overrides its default only when it is non-empty. An empty
            ' strFullName falls back to _List.FullName, which needs InitializeClass to have set
            ' _List, and an empty caption falls back to the fixed text.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Order Batch Order Detail View"
            End If

            ' Each property below maps a Name to a ColumnName of this table. They are added to
            ' objSchema in the order shown, numbered 0 to 8 by the comments.
            objSchema.TableName = "ORD_BATCH_ORDER_DETAIL_VW"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = 1
            'Property(0)
            Dim prpBaseTotalAmount As New DecimalValuePropertyInfo
            With prpBaseTotalAmount
                .Name = "BaseTotalAmount"
                .ColumnName = "base_total_amount"
                .Type = GetType(Decimal)
                .PropertyType = 0
                .Caption = "Base Total"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = 1
                ' Only this property sets a DefaultValue. The range of plus or minus
                ' 9999999999999.99 allows 13 digits before the point and 2 after, 15 in all.
                .DefaultValue = 0
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            objSchema.Add(prpBaseTotalAmount)

            'Property(1)
            Dim prpBatch As New StringValuePropertyInfo
            ' Batch, BillToLabelName and ShipToLabelName do not set IsRequired, while the other
            ' six properties set it to True.
            With prpBatch
                .Name = "Batch"
                .ColumnName = "batch"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Batch"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = 1
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(prpBatch)

            'Property(2)
            Dim prpBillToLabelName As New StringValuePropertyInfo
            With prpBillToLabelName
                .Name = "BillToLabelName"
                .ColumnName = "bill_to_label_name"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Bill-To Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = 1
                .MinLength = 0
                ' ShipToLabelName uses the same 8000 limit. The identifier columns use 8 or 10,
                ' and ShortName uses 50.
                .MaxLength = 8000
            End With
            objSchema.Add(prpBillToLabelName)

            'Property(3)
            Dim prpOrderLineNumber As New DecimalValuePropertyInfo
            With prpOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "order_line_no"
                .Type = GetType(Decimal)
                .PropertyType = 0
                .Caption = "Line"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = 1
                ' Line numbers are bounded from -999 through 999, so a value of 1000 falls outside
                ' the range.
                .MinValue = -999
                .MaxValue = 999
            End With
            objSchema.Add(prpOrderLineNumber)

            'Property(4)
            Dim prpOrderNumber As New StringValuePropertyInfo
            With prpOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "order_no"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = 1
                .MinLength = 0
                .MaxLength = 10
            End With
            objSchema.Add(prpOrderNumber)

            'Property(5)
            Dim prpOrganizationId As New StringValuePropertyInfo
            With prpOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "org_id"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = 1
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(prpOrganizationId)

            'Property(6)
            Dim prpOrganizationUnitId As New StringValuePropertyInfo
            With prpOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "org_unit_id"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = 1
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(prpOrganizationUnitId)

            'Property(7)
            Dim prpShipToLabelName As New StringValuePropertyInfo
            With prpShipToLabelName
                .Name = "ShipToLabelName"
                .ColumnName = "ship_to_label_name"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Ship-To Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = 1
                .MinLength = 0
                .MaxLength = 8000
            End With
            objSchema.Add(prpShipToLabelName)

            'Property(8)
            Dim prpShortName As New StringValuePropertyInfo
            With prpShortName
                .Name = "ShortName"
                .ColumnName = "short_name"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Product Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = 1
                .MinLength = 0
                .MaxLength = 50
            End With
            objSchema.Add(prpShortName)

            ' Registering the schema is the last step, so it is only added to MyBase.Schemas once
            ' all nine properties are in it.
            MyBase.Schemas.Add(objSchema)
            _logger.Debug("Exiting " & METHOD_NAME)
        End Sub

#End Region
        ''' <summary>
        ''' Looks for a public static PropertyDescriptors method on the item's concrete API type
        ''' rather than on this list. FlattenHierarchy lets it find one inherited from a base class.
        ''' </summary>
        Public                    Shared Function PropertyDescriptors() as System.ComponentModel.PropertyDescriptorCollection
            Dim apiType as Type = App.GetAPITypeForInterface(GetType(OrderBatchOrderDetailView))
            ' GetMethod matches by name alone and raises AmbiguousMatchException if several such
            ' methods exist. The method found is invoked with no target and no arguments, so it
            ' must be static and parameterless.
            dim method as System.Reflection.MethodInfo =
                    apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            'Return standard properties when no custom one is defined...
            if (method is nothing) then return System.ComponentModel.TypeDescriptor.GetProperties(apiType)

            'Otherwise call the function to get a custom properties collection...
            return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
    End Class
End Namespace
