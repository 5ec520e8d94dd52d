' Holds a typed collection of order payment schedule rows on top of BusinessObjectCollection, and
' describes how those rows map to the ORDER_PAYMENT_SCHEDULE table. InitializeClass records the
' declared list and item types and, through [Global].App, the API types they map to.
' InitializeSchema then builds one Schema from those settings: a property list with a two-part key
' of schedule number and sequence, and a cascading link to the matching order detail. The public
' members are thin typed wrappers over the base collection's Item, Add, Remove, Expand and Fill
' calls. Find and FindAll run over the Expand result, and Fill first replaces the filter with the
' two key values.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Core.FilterTranslation
Imports Milerel.API.Generated.OrderInfo
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS
Imports TIMSS.Enumerations

Namespace OrderInfo
    <Global.System.SerializableAttribute(),  _
     Global.System.ComponentModel.DescriptionAttribute("OrderPaymentSchedules"),  _
     Global.System.ComponentModel.Bindable(True),  _
     Global.System.ComponentModel.ListBindableAttribute(True)>  _
    Public Class OrderPaymentSchedules
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance of this collection. Each member writes Debug entry
        ''' and exit traces through it, several of them passing the BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " PropertyDescriptors() "

        ''' <summary>
        ''' Gets the property descriptors from the API type that [Global].App maps
        ''' OrderPaymentSchedule to. When that type has a public shared PropertyDescriptors method,
        ''' its result is used; otherwise the descriptors come from TypeDescriptor reflection over
        ''' the type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As Type = [Global].App.GetAPITypeForInterface(GetType(OrderPaymentSchedule))
            ' FlattenHierarchy together with Static and Public lets a public shared method
            ' declared on a base class be found too. GetMethod looks up by name alone, so more
            ' than one matching overload raises AmbiguousMatchException.
            Dim m As System.Reflection.MethodInfo = c.GetMethod("PropertyDescriptors", (Global.System.Reflection.BindingFlags.FlattenHierarchy Or (Global.System.Reflection.BindingFlags.Static Or Global.System.Reflection.BindingFlags.Public)))
            If (m Is Nothing) Then
                ' Fallback path: the descriptors come from the type's own public properties as
                ' TypeDescriptor reports them.
                Return TypeDescriptor.GetProperties(c)
            Else
                ' A shared method is invoked with no target and no arguments. A return value that
                ' is not a PropertyDescriptorCollection fails the CType with InvalidCastException.
                Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region

#Region " Constructors "

        ''' <summary>
        ''' Empty collection; all setup is left to the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers unchanged to the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Used when this collection is created under a parent business object. A non-empty Name
        ''' given here is kept, because InitializeClass only sets a default when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, matching the Serializable attribute on the class; the
        ''' stored state is handed straight to the base class.
        ''' </summary>
        Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region " Class Overrides/Event Handlers "

        ''' <summary>
        ''' Sets the collection's identity. InitializeSchema reads _List from here, so this must run
        ''' first.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name supplied through the (Name, ParentObject) constructor wins; only an empty
            ' name gets replaced by the class name.
            If Name.Length = 0 Then
                Me.Name = "OrderPaymentSchedules"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
            ' _List and _Item hold the declared collection and item types. _ListType and _ItemType
            ' hold the API types that [Global].App maps them to, so each declared type is paired
            ' with its resolved one.
            _List = GetType(OrderPaymentSchedules)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            Me._Item = GetType(OrderPaymentSchedule)
            Me._ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub 'InitializeClass

#End Region

#Region " Methods/Properties "

        ''' <summary>
        ''' Typed indexer that returns Nothing for an index outside 0 to Count - 1 instead of
        ''' throwing. With Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing. An
        ''' item that is not an OrderPaymentSchedule fails the CType.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderPaymentSchedule
            Get
                If ((nIndex >= 0)  _
                            And (nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex), OrderPaymentSchedule)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first schedule the predicate accepts, or Nothing when none matches. A
        ''' missing predicate is rejected before any expansion happens.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderPaymentSchedule)) As OrderPaymentSchedule
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderPaymentSchedule))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection returned by Expand, not over Me directly.
            Dim items As OrderPaymentSchedules = Me.Expand()
            ' Each element is cast to OrderPaymentSchedule before the predicate sees it.
            ' FirstOrDefault stops at the first match, so later items are neither cast nor tested.
            Return items.Select(Of OrderPaymentSchedule)(Function(obj As BusinessObject) CType(obj, OrderPaymentSchedule)).Where(Function(obj As OrderPaymentSchedule) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find, but it collects every match in order. When nothing matches, the
        ''' result is an empty list rather than Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderPaymentSchedule)) As List(Of OrderPaymentSchedule)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderPaymentSchedule))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Dim items As OrderPaymentSchedules = Me.Expand()
            ' ToList runs the query at once, so the returned list does not change when the
            ' collection changes later.
            Return items.Select(Of OrderPaymentSchedule)(Function(obj As BusinessObject) CType(obj, OrderPaymentSchedule)).Where(Function(obj As OrderPaymentSchedule) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Typed wrapper over the base Expand. The CType requires the base to return an instance of
        ''' this collection class.
        ''' </summary>
        Public Overloads Function Expand() As OrderPaymentSchedules
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, OrderPaymentSchedules)
        End Function

        ''' <summary>
        ''' Typed wrapper that expands using the given filter; the same cast rule applies.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As OrderPaymentSchedules
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderPaymentSchedules)
        End Function

        ''' <summary>
        ''' Passes the filter and the append flag through to the base Expand and casts the result to
        ''' this collection type.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderPaymentSchedules
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderPaymentSchedules)
        End Function

        ''' <summary>
        ''' Loads rows by the composite key. For Fill(1234, 2), the filter becomes
        ''' OrderPaymentScheduleNumber = "1234" and OrderPaymentScheduleSequence = "2" before the
        ''' parameterless Fill runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderPaymentScheduleNumber As Long, ByVal OrderPaymentScheduleSequence As Integer)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderPaymentScheduleNumber As Long,ByVal OrderPaymentScheduleSequence As Integer)")
            ' The reset comes before the adds, so criteria from an earlier query are not combined
            ' with the new key values.
            Me.Filter.Reset
            ' Filter values are passed as strings, so both numbers are converted with CStr.
            Me.Filter.Add("OrderPaymentScheduleNumber", CStr(OrderPaymentScheduleNumber))
            Me.Filter.Add("OrderPaymentScheduleSequence", CStr(OrderPaymentScheduleSequence))
            ' The parameterless base Fill performs the load using the filter just built.
            Fill
        End Sub

        ''' <summary>
        ''' Adds an existing schedule and reports its index as Count - 1, the last position. After
        ''' adding to a collection of two items, it returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderInfo.OrderPaymentSchedule) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderPaymentSchedule)")
            MyBase.Add(CType(Item, BusinessObject))
            Return (Me.Count - 1)
        End Function

        ''' <summary>
        ''' Asks the base collection to create and add a new item, then casts it. The cast relies on
        ''' the base producing an OrderPaymentSchedule.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderInfo.OrderPaymentSchedule
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add, OrderInfo.OrderPaymentSchedule)
        End Function

        ''' <summary>
        ''' Typed wrapper that removes the given schedule through the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub [Remove](ByVal Item As OrderInfo.OrderPaymentSchedule)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderPaymentSchedule)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

#End Region

#Region " Schema "

        ''' <summary>
        ''' Builds the schema for this collection. Either argument, when non-empty, overrides the
        ''' default name or item caption; otherwise the name comes from _List.FullName, which
        ''' InitializeClass sets.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Order Payment Schedule"
            End If
            ' All value properties below map to columns of this table through their ColumnName.
            newSchema.TableName = "ORDER_PAYMENT_SCHEDULE"
            newSchema.UsePrimarySearchGroup = true
            newSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            ' Not required and defaults to 0, unlike DueAmount, which is required.
            Dim actualDueAmountInfo As New DecimalValuePropertyInfo()
            With actualDueAmountInfo
                .Name = "ActualDueAmount"
                .ColumnName = "ACTUAL_DUE_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Actual Due Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            newSchema.Add(CType(actualDueAmountInfo, PropertyInfo))
            ' Required user identifier column, limited to 20 characters.
            Dim addedByInfo As New StringValuePropertyInfo()
            With addedByInfo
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            newSchema.Add(CType(addedByInfo, PropertyInfo))
            ' Creation timestamp column; it is not marked as required.
            Dim addedOnInfo As New DateValuePropertyInfo()
            With addedOnInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(addedOnInfo, PropertyInfo))
            ' Same shape as AddedBy, but not required.
            Dim changedByInfo As New StringValuePropertyInfo()
            With changedByInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            newSchema.Add(CType(changedByInfo, PropertyInfo))
            Dim changedOnInfo As New DateValuePropertyInfo()
            With changedOnInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(changedOnInfo, PropertyInfo))
            ' Allowed range is 0 to 999999999999, which is twelve digits.
            Dim concurrencyIdInfo As New LongValuePropertyInfo()
            With concurrencyIdInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(CType(concurrencyIdInfo, PropertyInfo))
            ' A plain value property typed by CODE_CODE; no lookup is attached to it, unlike
            ' PaymentStatusCode.
            Dim currencyCodeInfo As New StringValuePropertyInfo()
            With currencyCodeInfo
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Currency Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(currencyCodeInfo, PropertyInfo))
            ' Required amount with two decimal places. The range of ±9999999999999.99 allows
            ' thirteen digits before the point.
            Dim dueAmountInfo As New DecimalValuePropertyInfo()
            With dueAmountInfo
                .Name = "DueAmount"
                .ColumnName = "DUE_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Amount Due"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            newSchema.Add(CType(dueAmountInfo, PropertyInfo))
            ' Required date column, one of the required fields alongside DueAmount and
            ' PercentageDue.
            Dim dueDateInfo As New DateValuePropertyInfo()
            With dueDateInfo
                .Name = "DueDate"
                .ColumnName = "DUE_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Due Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(dueDateInfo, PropertyInfo))
            ' Optional date column; no required flag is set.
            Dim noticeInvoiceDateInfo As New DateValuePropertyInfo()
            With noticeInvoiceDateInfo
                .Name = "NoticeInvoiceDate"
                .ColumnName = "NOTICE_INVOICE_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Notice/Invoice Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(noticeInvoiceDateInfo, PropertyInfo))
            ' Required line number in the range -999 to 999. Together with OrderNumber, it links a
            ' schedule to its OrderDetail.
            Dim orderLineNumberInfo As New IntegerValuePropertyInfo()
            With orderLineNumberInfo
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            newSchema.Add(CType(orderLineNumberInfo, PropertyInfo))
            ' Required order number of up to 10 characters; it is the other half of the
            ' OrderDetail link.
            Dim orderNumberInfo As New StringValuePropertyInfo()
            With orderNumberInfo
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 10
            End With
            newSchema.Add(CType(orderNumberInfo, PropertyInfo))
            ' First key column. Being read-only on update means a saved schedule keeps its number;
            ' it is also the first value Fill filters on.
            Dim scheduleNumberInfo As New LongValuePropertyInfo()
            With scheduleNumberInfo
                .Name = "OrderPaymentScheduleNumber"
                .ColumnName = "ORDER_PAYMENT_SCHEDULE_NO"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Schedule Number"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            newSchema.Add(CType(scheduleNumberInfo, PropertyInfo))
            ' Second key column, defaulting to 0 and limited to 0 through 99999. Like the number,
            ' it cannot change on update.
            Dim scheduleSequenceInfo As New IntegerValuePropertyInfo()
            With scheduleSequenceInfo
                .Name = "OrderPaymentScheduleSequence"
                .ColumnName = "ORDER_PAYMENT_SCHEDULE_SEQ"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Schedule Sequence"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            newSchema.Add(CType(scheduleSequenceInfo, PropertyInfo))
            ' Required percentage with three decimal places, allowed between -999.999 and 999.999.
            Dim percentageDueInfo As New DecimalValuePropertyInfo()
            With percentageDueInfo
                .Name = "PercentageDue"
                .ColumnName = "PERCENTAGE_DUE"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Percent Due"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999.999D
                .MaxValue = 999.999D
            End With
            newSchema.Add(CType(percentageDueInfo, PropertyInfo))
            ' Optional date column, not marked as required.
            Dim processDateInfo As New DateValuePropertyInfo()
            With processDateInfo
                .Name = "ProcessDate"
                .ColumnName = "PROCESS_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Process date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(processDateInfo, PropertyInfo))
            ' Optional code value typed by CODE_CODE; no lookup parameters are attached.
            Dim processMethodCodeInfo As New StringValuePropertyInfo()
            With processMethodCodeInfo
                .Name = "ProcessMethodCode"
                .ColumnName = "PROCESS_METHOD_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Process method"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(processMethodCodeInfo, PropertyInfo))
            ' Boolean property backed by a YES_NO-typed column.
            Dim rejectedPaymentFlagInfo As New BooleanValuePropertyInfo()
            With rejectedPaymentFlagInfo
                .Name = "RejectedPaymentFlag"
                .ColumnName = "REJECTED_PAYMENT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Rejected Payment Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(rejectedPaymentFlagInfo, PropertyInfo))
            ' Code property whose values come from the model-defined AppCodeLookup. The lookup is
            ' narrowed by the Subsystem "ORD" and Type "PAYMENT_STATUS" parameters.
            Dim paymentStatusCodeInfo As New CodePropertyInfo()
            With paymentStatusCodeInfo
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ModelDefined
                .LookupName = "AppCodeLookup"
                .Name = "PaymentStatusCode"
                .ColumnName = "PAYMENT_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Payment Status"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
                .Parameters.Add(New CodeParameter("Type", "PAYMENT_STATUS", false))
            End With
            newSchema.Add(CType(paymentStatusCodeInfo, PropertyInfo))
            ' Has no ColumnName, unlike the table-backed properties above, so the schema maps it
            ' to no column.
            Dim canEditScheduleInfo As New BooleanValuePropertyInfo()
            With canEditScheduleInfo
                .Name = "CanEditSchedule"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Can Edit Schedule"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(CType(canEditScheduleInfo, PropertyInfo))
            ' Link to the owning order line, with zero or one occurrence. It is matched by
            ' OrderNumber and OrderLineNumber, and both values are copied across under the Copy
            ' propagation flag. It is cascading and has no column of its own.
            Dim orderDetailInfo As New ListPropertyInfo()
            With orderDetailInfo
                .Name = "OrderDetail"
                .Type = GetType(OrderDetail)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Order Detail"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(OrderDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", true, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", true, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            newSchema.Add(CType(orderDetailInfo, PropertyInfo))
            ' The schema is registered only after every property has been added, so its property
            ' list is complete when registered.
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub 'InitializeSchema

#End Region

    End Class 'OrderPaymentSchedules

End Namespace
