' Defines a typed, data-bindable collection of OrderDetailEftInfo records, each row keyed by an
' order number and an order line number. The shared base collection does the loading, filtering,
' adding and removing; this class casts base results to its own types and writes a debug line on
' each call. InitializeClass stores the list and item types that InitializeSchema later reads, so
' it must run first. InitializeSchema describes the ORDER_DETAIL_EFT_INFO table column by column.
' Fill(OrderNumber, OrderLineNumber) sets filter criteria on the two key columns and then asks the
' base to load.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace OrderInfo

    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below, and Bindable and
    ''' ListBindable let designers and binding code treat the collection as a bindable list.
    ''' </summary>
    <Serializable()> _
    <Description("OrderDetailEftInfoList")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class OrderDetailEftInfoList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance. Most methods pass BusinessContext with their message, but
        ''' InitializeClass and InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
        ''' constructor and adds no state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub 'New

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub 'New

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub 'New

        ''' <summary>
        ''' Deserialization constructor, needed for the Serializable attribute on the class to
        ''' round-trip through a formatter.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub 'New

        Protected Overloads Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Keeps any name already given, for example through the (Name, ParentObject)
            ' constructor, and falls back to the class name only when the name is empty.
            If Me.Name.Length = 0 Then Name = "OrderDetailEftInfoList"

            ' _List and _Item hold the declared list and item types, while _ListType and _ItemType
            ' hold whatever [Global].App.GetAPITypeForInterface returns for them. _List is
            ' assigned only here in this class, and InitializeSchema reads _List.FullName, so this
            ' method has to run before the schema is built.
            MilerelNamespace = NamespaceEnum.OrderInfo
            _List = GetType(OrderDetailEftInfoList)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetailEftInfo)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub 'InitializeClass

        ''' <summary>
        ''' Default indexer. It narrows the base item to OrderDetailEftInfo and returns Nothing
        ''' instead of throwing when the index is out of range. With Count = 3, indexes 0 to 2
        ''' return items, and 3 or -1 return Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailEftInfo
            Get
                ' VB's And evaluates both comparisons, which is harmless here because neither has
                ' side effects.
                If ((nIndex >= 0) And (nIndex < Me.Count)) = True Then
                    Return CType(MyBase.Item(nIndex), OrderDetailEftInfo)
                Else
                    Return Nothing
                End If 'If ((nIndex >= 0) And (nIndex < Me.Count)) = True
            End Get
        End Property 'Item

        ''' <summary>
        ''' Checks for a null predicate before Expand is called, so a bad argument never starts an
        ''' expansion. Every element is cast with CType, so an element of another type raises
        ''' InvalidCastException. The result is the first match in enumeration order, or Nothing
        ''' when nothing matches.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderDetailEftInfo)) As OrderDetailEftInfo
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailEftInfo))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Return Expand().Select(Function(obj) CType(obj, OrderDetailEftInfo)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works the same way as Find, but gathers every match into a new List. The list is empty,
        ''' not Nothing, when no element passes the predicate.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderDetailEftInfo)) As List(Of OrderDetailEftInfo)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailEftInfo))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Return Expand().Select(Function(obj) CType(obj, OrderDetailEftInfo)).Where(Function(obj) Match(obj)).ToList()
        End Function


        ''' <summary>
        ''' Each Expand overload logs, delegates to the same-shaped base overload and casts the
        ''' returned collection to OrderDetailEftInfoList. If the base returns a collection of
        ''' another type, CType throws InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As OrderDetailEftInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderDetailEftInfoList)
        End Function

        Public Overloads Function Expand(newFilter As Filter) As OrderDetailEftInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderDetailEftInfoList)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged; what it changes about the expanded result
        ''' is decided by the base Expand.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As OrderDetailEftInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderDetailEftInfoList)
        End Function

        ''' <summary>
        ''' Loads rows for one order line. The two criteria match the schema's key columns:
        ''' OrderNumber (KeyPosition 1) and OrderLineNumber (KeyPosition 2). The filter is reset
        ''' first, so criteria from an earlier call or an earlier Fill are not carried into this
        ''' load.
        ''' </summary>
        Public Overridable Shadows Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
            MyBase.Filter.Reset()
            MyBase.Filter.Add("OrderNumber", OrderNumber)
            MyBase.Filter.Add("OrderLineNumber", OrderLineNumber)
            ' The base Fill runs after the filter is set, so the criteria above are in place when
            ' loading starts.
            MyBase.Fill()
        End Sub 'Fill

        ''' <summary>
        ''' Returns MyBase.Count - 1, read after the base Add. For example, with 2 items before the
        ''' call and one appended, Count becomes 3 and 2 is returned.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderInfo.OrderDetailEftInfo) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailEftInfo)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Parameterless Add takes the item the base creates and casts it to OrderDetailEftInfo.
        ''' </summary>
        Public Overridable Shadows Function [Add]() As OrderInfo.OrderDetailEftInfo
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add, OrderInfo.OrderDetailEftInfo)
        End Function

        ''' <summary>
        ''' Typed pass-through to the base Remove, shadowing the base signature so callers see the
        ''' item type.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As OrderInfo.OrderDetailEftInfo)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailEftInfo)")
            MyBase.Remove(Item)
        End Sub 'Remove

        ''' <summary>
        ''' Builds one Schema group for the ORDER_DETAIL_EFT_INFO table and registers it in Schemas.
        ''' Each property entry maps a .NET property name to a column and sets its type, caption and
        ''' TypeRef, plus length or value limits where given. Entries without IsRequired are left at
        ''' the property-info default.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim groupOrderDetailEftInfo As Schema = New Schema
            ' Caller-supplied names win. When strFullName is empty or Nothing, the group is named
            ' after the list type's full name, which is why _List must already be set.
            If Not String.IsNullOrEmpty(strFullName) Then
                groupOrderDetailEftInfo.Name = strFullName
            Else
                groupOrderDetailEftInfo.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                groupOrderDetailEftInfo.ItemCaption = strItemCaption
            Else
                groupOrderDetailEftInfo.ItemCaption = "Order Detail Eft Info"
            End If
            ' UsePrimarySearchGroup and TableOrView are set together with the table name to
            ' describe how this group maps to the database object.
            groupOrderDetailEftInfo.TableName = "ORDER_DETAIL_EFT_INFO"
            groupOrderDetailEftInfo.UsePrimarySearchGroup = True
            groupOrderDetailEftInfo.DatabaseObjectType = DatabaseObjectTypeEnum.TableOrView

            ' AccountTypeCode is not marked required and sets no MinLength or MaxLength, unlike
            ' the other string columns here.
            Dim propAccountTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo
            With propAccountTypeCode
                .Name = "AccountTypeCode"
                .ColumnName = "ACCOUNT_TYPE_CODE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Account Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propAccountTypeCode)

            ' AddedBy and AddedOn are required audit columns, while ChangedBy and ChangedOn below
            ' are optional. Both user columns allow 0 to 20 characters.
            Dim propAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With propAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 20
            End With
            groupOrderDetailEftInfo.Add(propAddedBy)

            Dim propAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With propAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propAddedOn)

            ' A MinLength of 0 on a required column means the required flag, not the length rule,
            ' is what rejects a missing value. The bank account number is capped at 30 characters
            ' and the bank name at 23.
            Dim propBankAccountNumber As StringValuePropertyInfo = New StringValuePropertyInfo
            With propBankAccountNumber
                .Name = "BankAccountNumber"
                .ColumnName = "BANK_ACCOUNT_NUMBER"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Bank Account Number"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 30
            End With
            groupOrderDetailEftInfo.Add(propBankAccountNumber)

            Dim propBankName As StringValuePropertyInfo = New StringValuePropertyInfo
            With propBankName
                .Name = "BankName"
                .ColumnName = "BANK_NAME"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Bank"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 23
            End With
            groupOrderDetailEftInfo.Add(propBankName)

            ' The range allows 13 integer digits and 2 decimal places in either sign, so
            ' 9999999999999.99 passes and 10000000000000.00 is outside it.
            Dim propBaseLastInstallment As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
            With propBaseLastInstallment
                .Name = "BaseLastInstallmentAmount"
                .ColumnName = "BASE_LAST_INSTALLMENT_AMOUNT"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Base Last Installment"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public

                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            groupOrderDetailEftInfo.Add(propBaseLastInstallment)

            Dim propBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With propBeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propBeginDate)

            Dim propChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With propChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 20
            End With
            groupOrderDetailEftInfo.Add(propChangedBy)

            Dim propChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With propChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propChangedOn)

            ' ConcurrencyId is required, defaults to 0 and accepts up to 12 digits in either sign.
            Dim propConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
            With propConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .DefaultValue = 0
                .AccessModifier = AccessModifiers.Public

                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            groupOrderDetailEftInfo.Add(propConcurrencyId)

            ' CustomerEftInfoId is optional but cannot be negative: 0 to 999999999999.
            Dim propCustomerEftInfoId As LongValuePropertyInfo = New LongValuePropertyInfo
            With propCustomerEftInfoId
                .Name = "CustomerEftInfoId"
                .ColumnName = "CUS_EFT_INFO_ID"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Eft Info Id"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public

                .MinValue = 0
                .MaxValue = 999999999999
            End With
            groupOrderDetailEftInfo.Add(propCustomerEftInfoId)

            ' EftEndReasonCode shares the CODE_CODE TypeRef with AccountTypeCode but also sets a
            ' 24-character cap.
            Dim propEftEndReasonCode As StringValuePropertyInfo = New StringValuePropertyInfo
            With propEftEndReasonCode
                .Name = "EftEndReasonCode"
                .ColumnName = "EFT_END_REASON_CODE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "EFT End Reason"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 24
            End With
            groupOrderDetailEftInfo.Add(propEftEndReasonCode)

            Dim propEndDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With propEndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propEndDate)

            Dim propLastInstallmentDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With propLastInstallmentDate
                .Name = "LastInstallmentDate"
                .ColumnName = "LAST_INSTALLMENT_DATE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Last Installment Due"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propLastInstallmentDate)

            ' Second key column. It is a Decimal limited to -999 through 999 and is the same value
            ' Fill passes as OrderLineNumber.
            Dim propOrderLineNumber As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
            With propOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .KeyPosition = 2
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public

                .MinValue = -999
                .MaxValue = 999
            End With
            groupOrderDetailEftInfo.Add(propOrderLineNumber)

            ' First key column, at most 10 characters. Fill filters on it by the property name
            ' OrderNumber, not by the column name ORDER_NO.
            Dim propOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo
            With propOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .KeyPosition = 1
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 10
            End With
            groupOrderDetailEftInfo.Add(propOrderNumber)

            Dim propPrenoteDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With propPrenoteDate
                .Name = "PrenoteDate"
                .ColumnName = "PRENOTE_DATE"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Prenote Date"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propPrenoteDate)

            ' PrenoteRequiredFlag maps to a YES_NO TypeRef on the database side but is a Boolean
            ' here, defaulting to False.
            Dim propPrenoteRequiredFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With propPrenoteRequiredFlag
                .Name = "PrenoteRequiredFlag"
                .ColumnName = "PRENOTE_REQUIRED_FLAG"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Prenote Required"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "YES_NO"
                .DefaultValue = False
                .AccessModifier = AccessModifiers.Public
            End With
            groupOrderDetailEftInfo.Add(propPrenoteRequiredFlag)

            ' RoutingNumber has MinLength and MaxLength both set to 9, so only values of exactly
            ' nine characters satisfy the length rule. After this last property, the finished
            ' group is added to Schemas.
            Dim propRoutingNumber As StringValuePropertyInfo = New StringValuePropertyInfo
            With propRoutingNumber
                .Name = "RoutingNumber"
                .ColumnName = "ROUTING_NUMBER"
                .IsNumberGeneratedUpfront = False
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Routing Number"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public

                .MinLength = 9
                .MaxLength = 9
            End With
            groupOrderDetailEftInfo.Add(propRoutingNumber)

            'Add Schema to Schemas
            Schemas.Add(groupOrderDetailEftInfo)

            ' Schemas receives one group per call. Each call builds a new Schema instance rather
            ' than reusing an existing one.
            _logger.Debug("Exiting InitializeSchema")

        End Sub 'InitializeSchema


        ''' <summary>
        ''' Shared, so it can be called without an instance. It resolves the item type through
        ''' GetAPITypeForInterface and prefers that type's own public static PropertyDescriptors
        ''' method. FlattenHierarchy also finds such a method when it is declared on a base class.
        ''' When no such method exists, it falls back to TypeDescriptor.GetProperties on the
        ''' resolved type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            'Property descriptors are objects that provide information about the properties of another object.
            'Needed for TypeDescriptor to get the caption for this specific list
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailEftInfo))
            Dim pd As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If pd Is Nothing Then
                Return TypeDescriptor.GetProperties(t)
            Else
                ' Invoke(Nothing, Nothing) calls the method as static with no arguments. A
                ' PropertyDescriptors method found here that takes parameters would make Invoke
                ' throw TargetParameterCountException.
                Return CType(pd.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class  ' class

End Namespace
