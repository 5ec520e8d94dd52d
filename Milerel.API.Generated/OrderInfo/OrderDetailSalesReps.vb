' Holds a bindable, serializable list of OrderDetailSalesRep items on top of the shared
' business-object collection base. InitializeClass records the list and item types and resolves
' each to the type the application reports for it. InitializeSchema then builds one Schema that
' maps every item property to a column of ORDER_DETAIL_SALES_REP. Fill, Expand, Find and FindAll
' work through the inherited Filter and Expand members and cast the results back to the item type.
' InitializeSchema reads _List when no full name is passed, so InitializeClass must have set that
' field first.
Imports Milerel.API.Core
Imports System.Reflection
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports System.Linq
Imports Milerel.Logging

Namespace OrderInfo
    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below so the list can be rebuilt
    ''' after runtime serialization, and the Bindable and ListBindable attributes mark the class as
    ''' a data-binding list source.
    ''' </summary>
    <Serializable>
    <System.ComponentModel.Description("OrderDetailSalesReps")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class OrderDetailSalesReps
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves all instances, and every debug trace in the class goes through
        ''' it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' All constructors only forward to the base. InitializeClass and InitializeSchema are
        ''' overrides, so any base path that calls them runs the versions in this class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization-unit identifiers are passed to the base
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Names the list and attaches it to a parent business object. A non-empty name given here
        ''' survives InitializeClass, which replaces only an empty name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor the runtime looks for when it rebuilds a
        ''' Serializable object that carries custom data.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overloads Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' The default name is applied only when Name is empty, so a caller-supplied name is
            ' kept. Name must not be Nothing, because its Length is read.
            If Me.Name.Length = 0 Then Me.Name = "OrderDetailSalesReps"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

            ' _List and _Item keep the declared types. _ListType and _ItemType keep whatever
            ' [Global].App maps those types to, and that mapped type can differ from the declared
            ' one.
            _List = GetType(OrderDetailSalesReps)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetailSalesRep)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' This is the default property, so callers can write reps(i). An index outside 0 to Count
        ''' - 1 returns Nothing instead of throwing; for example, with 3 items both -1 and 3 give
        ''' Nothing.
        ''' </summary>
        Default Public ReadOnly Property Items(ByVal nIndex As Integer) As OrderDetailSalesRep
            Get

                If nIndex >= 0 And nIndex < Me.Count Then
                    ' CType throws InvalidCastException if the base holds an element that is not
                    ' an OrderDetailSalesRep at this index.
                    Return CType(MyBase.Item(nIndex), OrderDetailSalesRep)
                Else
                    Return Nothing
                End If

            End Get
        End Property

        ''' <summary>
        ''' A Nothing predicate is rejected before any work is done. The search runs over the
        ''' collection that Expand() returns and gives the first element the predicate accepts, or
        ''' Nothing when none does.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of OrderDetailSalesRep)) As OrderDetailSalesRep
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailSalesRep))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' FirstOrDefault stops at the first match, so later elements are neither cast nor
            ' tested. DirectCast throws on any element it reaches that is not an
            ' OrderDetailSalesRep.
            Return Me.Expand().Select(Function(obj) DirectCast(obj, OrderDetailSalesRep)).Where(Function(obj As OrderDetailSalesRep) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Uses the same Expand, cast and filter pipeline as Find, but collects every match into a
        ''' new List. When nothing matches it returns an empty list, not Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of OrderDetailSalesRep)) As List(Of OrderDetailSalesRep)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailSalesRep))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Return Me.Expand().Select(Function(obj) DirectCast(obj, OrderDetailSalesRep)).Where(Function(obj As OrderDetailSalesRep) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Shadows hides the untyped base Expand so callers get this collection type directly. The
        ''' DirectCast assumes the base returns an instance of this class and throws
        ''' InvalidCastException otherwise.
        ''' </summary>
        Public Shadows Function Expand() As OrderDetailSalesReps
            _logger.Debug(BusinessContext, "Executing Expand()")

            Return DirectCast(MyBase.Expand(), OrderDetailSalesReps)
        End Function

        ''' <summary>
        ''' Passes the filter straight to the base and casts the result the same way as the
        ''' parameterless overload.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailSalesReps
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return DirectCast(MyBase.Expand(newFilter), OrderDetailSalesReps)
        End Function

        ''' <summary>
        ''' The append flag goes to the base unchanged, and the base alone decides how it affects
        ''' the result.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailSalesReps
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return DirectCast(MyBase.Expand(newFilter, append), OrderDetailSalesReps)
        End Function

        ''' <summary>
        ''' Loads by primary key. For example, Fill(42) clears the filter, adds
        ''' OrderDetailSalesRepId = "42", then runs the parameterless Fill.
        ''' </summary>
        Public Overloads Overridable Sub Fill(ByVal OrderDetailSalesRepId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderDetailSalesRepId As Long)")

            ' The filter is reset first so conditions left from earlier queries do not combine
            ' with the key condition.
            Filter.Reset()
            ' CStr turns the Long into plain digits, with a leading minus sign for negative
            ' values, because the filter takes string values.
            Filter.Add("OrderDetailSalesRepId", CStr(OrderDetailSalesRepId))
            Fill()
        End Sub

        ''' <summary>
        ''' Returns the new item's position as Count - 1 after the base add. That is correct only
        ''' when the base appends to the end; for example, adding to a list of 2 items returns 2.
        ''' </summary>
        Public Overloads Overridable Function Add(ByVal Item As OrderInfo.OrderDetailSalesRep) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailSalesRep)")

            MyBase.Add(Item)
            Return Count - 1
        End Function

        ''' <summary>
        ''' The base creates and adds the new item, and the result is cast to the item type. The
        ''' cast throws if the base produced a different type.
        ''' </summary>
        Public Overloads Overridable Function Add() As OrderInfo.OrderDetailSalesRep
            _logger.Debug(BusinessContext, "Executing Add()")

            Return DirectCast(MyBase.Add(), OrderInfo.OrderDetailSalesRep)
        End Function

        ''' <summary>
        ''' Removal is forwarded to the base, which defines what happens when the item is not in the
        ''' list.
        ''' </summary>
        Public Overloads Overridable Sub Remove(ByVal Item As OrderInfo.OrderDetailSalesRep)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailSalesRep)")

            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the single schema for this list. Each property entry sets the item property name,
        ''' its column, CLR type, caption, whether it is required or read-only, its TypeRef, and
        ''' length or value limits. The finished schema is then registered in Schemas.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Milerel.API.Core.Schema
            objSchema = New Milerel.API.Core.Schema

            ' IsNullOrEmpty treats Nothing and "" the same, so either falls back to
            ' _List.FullName. That fallback throws if InitializeClass has not yet set _List; the
            ' caption falls back to "Order Detail Sales Rep" in the same way.
            If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
            If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Order Detail Sales Rep"
            ' The items map to one database table, not a view or procedure, and primary search
            ' group handling is switched on.
            objSchema.TableName = "ORDER_DETAIL_SALES_REP"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' AddedBy is required and limited to 0 to 20 characters, which matches the USER_ID
            ' limits used by ChangedBy and ORD640Operator.
            Dim objProperty As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 20

            End With
            objSchema.Add(objProperty)

            ' AddedOn is a required date with no range limits. Like AddedBy, it must have a value,
            ' unlike its Changed counterparts.
            Dim objProperty1 As DateValuePropertyInfo = New DateValuePropertyInfo
            With objProperty1
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected

            End With
            objSchema.Add(objProperty1)

            ' AssignedToBillCustomerFlag is read-only on both insert and update, so it cannot be
            ' set through either operation. It relies on its default of False.
            Dim objProperty2 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objProperty2
                .Name = "AssignedToBillCustomerFlag"
                .ColumnName = "ASSIGNED_TO_BILL_CUSTOMER_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Assign Bill-To"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = False

            End With
            objSchema.Add(objProperty2)

            ' AssignedToShipCustomerFlag uses the same rules as the bill-to flag: read-only on
            ' insert and update, with a default of False.
            Dim objProperty3 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objProperty3
                .Name = "AssignedToShipCustomerFlag"
                .ColumnName = "ASSIGNED_TO_SHIP_CUSTOMER_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Assign Ship-To"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = False

            End With
            objSchema.Add(objProperty3)

            ' ChangedBy and ChangedOn are not marked required, so a row can exist before any
            ' change has been recorded.
            Dim objProperty4 As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty4
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 20

            End With
            objSchema.Add(objProperty4)

            Dim objProperty5 As DateValuePropertyInfo = New DateValuePropertyInfo
            With objProperty5
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected

            End With
            objSchema.Add(objProperty5)

            ' Comments is optional and can hold up to 255 characters.
            Dim objProperty6 As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty6
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 255

            End With
            objSchema.Add(objProperty6)

            ' The check number has a maximum of 20 characters and no minimum set, so its minimum
            ' stays at the property info's default.
            Dim objProperty7 As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty7
                .Name = "CommissionPaymentCheckNumber"
                .ColumnName = "COMMISSION_PYMT_CK_NO"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Commission Payment Check Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MaxLength = 20

            End With
            objSchema.Add(objProperty7)

            ' CommissionTypeCode is required on insert and read-only on update, so it is fixed
            ' once the row is created.
            Dim objProperty8 As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty8
                .Name = "CommissionTypeCode"
                .ColumnName = "COMMISSION_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Commission Type"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(objProperty8)

            ' ConcurrencyId is required, defaults to 0 and may range over plus or minus twelve
            ' nines.
            Dim objProperty9 As LongValuePropertyInfo = New LongValuePropertyInfo
            With objProperty9
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            objSchema.Add(objProperty9)

            ' ManualOverrideFlag stays writable on insert and update and defaults to False.
            Dim objProperty10 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objProperty10
                .Name = "ManualOverrideFlag"
                .ColumnName = "MANUAL_OVERRIDE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Override Manually"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = False

            End With
            objSchema.Add(objProperty10)

            ' ORD640Operator is optional and limited to 20 characters.
            Dim objProperty11 As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty11
                .Name = "ORD640Operator"
                .ColumnName = "ORD640_OPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "ORD640 Operator"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MaxLength = 20

            End With
            objSchema.Add(objProperty11)

            ' This is the primary key: it holds key position 1, is auto-numbered and is read-only
            ' on update. Fill(Long) filters on this property.
            Dim objProperty12 As LongValuePropertyInfo = New LongValuePropertyInfo
            With objProperty12
                .Name = "OrderDetailSalesRepId"
                .ColumnName = "ORDER_DETAIL_SALES_REP_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Detail Sales Rep"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            objSchema.Add(objProperty12)

            ' OrderLineNumber is limited to 0 to 999. Like OrderNumber, it is required and
            ' read-only on update, so a rep row keeps its order and line after insert.
            Dim objProperty13 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
            With objProperty13
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinValue = 0
                .MaxValue = 999

            End With
            objSchema.Add(objProperty13)

            ' OrderNumber is limited to 10 characters.
            Dim objProperty14 As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty14
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 10

            End With
            objSchema.Add(objProperty14)

            ' OrderSalesRepCustomerId is optional and, unlike the key, cannot be negative; its
            ' range is 0 to twelve nines.
            Dim objProperty15 As LongValuePropertyInfo = New LongValuePropertyInfo
            With objProperty15
                .Name = "OrderSalesRepCustomerId"
                .ColumnName = "ORD_SALES_REP_CUSTOMER_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Sales Rep"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinValue = 0
                .MaxValue = 999999999999

            End With
            objSchema.Add(objProperty15)

            ' The commission percent is required, defaults to 0 and is limited to -999.999 to
            ' 999.999.
            Dim objProperty16 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
            With objProperty16
                .Name = "SalesRepCommissionPercent"
                .ColumnName = "SALES_REP_COMMISSION_PCT"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Commission Percent"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = 0.0
                .MinValue = -999.999D
                .MaxValue = 999.999D

            End With
            objSchema.Add(objProperty16)

            ' The maximum length of SalesRepMasterCustomerId is not fixed. It is read when the
            ' schema is built, from the cached CUS application parameter CUSTOMER_ID_LENGTH, using
            ' a new BusinessContext.
            Dim objProperty17 As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProperty17
                .Name = "SalesRepMasterCustomerId"
                .ColumnName = "SALES_REP_MAST_CUST_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sales Rep ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 0
                ' CType throws if the parameter value cannot be converted to an Integer, and that
                ' exception aborts the whole schema build.
                .MaxLength = CType(CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)

            End With
            objSchema.Add(objProperty17)

            ' SalesRepSubCustomerId is required, defaults to 0 and is limited to 0 to 999.
            Dim objProperty18 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With objProperty18
                .Name = "SalesRepSubCustomerId"
                .ColumnName = "SALES_REP_SUB_CUST_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999

            End With
            objSchema.Add(objProperty18)

            ' Only the schema added to Schemas takes effect, and each run of this method adds one
            ' more.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns data-binding property metadata for the item type without needing an instance. If
        ''' the resolved item type exposes its own public static PropertyDescriptors method, that
        ''' method's result is used; otherwise TypeDescriptor reflects over the type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim objItemType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailSalesRep))
            ' FlattenHierarchy together with Static lets GetMethod also find a public static
            ' PropertyDescriptors method inherited from a base of the item type.
            Dim objMI As MethodInfo = objItemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If objMI Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(objItemType)
            Else
                ' The invocation target is Nothing because the method is shared, and no arguments
                ' are passed. The result is cast to the descriptor collection type.
                Return CType(objMI.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
