' Provides a strongly typed collection of OrderDetailAsync business objects mapped to the
' ORDER_DETAIL_ASYNC table, built on BusinessObjectCollection. InitializeClass records the list
' and item types and resolves their API types. InitializeSchema then builds one Schema that gives
' each column's .NET type, limits and defaults, keyed by OrderMasterAsyncId and
' OnsiteOrderLineNumber. When no full name is passed, InitializeSchema reads the _List field that
' InitializeClass sets, so class setup has to come first. The typed Item, Find, FindAll, Expand,
' Add and Remove members shadow base members and cast the base results, and Fill narrows the
' shared Filter to one composite key before loading. The shared PropertyDescriptors function
' supplies binding metadata for the item type without needing an instance.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core


Imports TIMSS.Enumerations

Namespace OrderInfo

''' <summary>
''' The Serializable attribute, together with the (info, context) constructor further down, lets
''' instances go through .NET serialization. Bindable and ListBindable mark the collection as a
''' data-binding list source for component-model tooling.
''' </summary>
<Serializable(), System.ComponentModel.Description("OrderDetailAsyncs"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
Public Class OrderDetailAsyncs
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance. Every public member logs a Debug line on entry and
    ''' passes BusinessContext so the message carries the caller's context; the two initialisation
    ''' methods log without it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Hands the user, organisation and organisation unit identifiers straight to the base
    ''' constructor; this class keeps no copy of them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Creates the collection as a named child of ParentObject. InitializeClass replaces Name only
    ''' when it is empty, so a non-empty name that is already set when it runs is kept.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' Deserialization constructor used with the Serializable attribute; all state is restored by
    ''' the base from info and context.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Sets up the identity the base class works from: a default name, the OrderInfo namespace, and
    ''' the list and item types. _List and _Item hold this class and OrderDetailAsync. _ListType and
    ''' _ItemType hold whatever [Global].App.GetAPITypeForInterface returns for them.
    ''' InitializeSchema falls back to _List.FullName, so this method must have run before a schema
    ''' is built without an explicit name.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty name is replaced, so a caller-supplied name survives; the default matches
        ' the class name and the Description attribute.
        If Me.Name.Length = 0 Then Me.Name = "OrderDetailAsyncs"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
        MyBase._List = GetType(OrderDetailAsyncs)
        ' Each lookup runs right after its field is assigned because it takes the type just stored
        ' as its input; swapping the lines would pass Nothing.
        MyBase._ListType = [Global].App.GetAPITypeForInterface(MyBase._List)
        MyBase._Item = GetType(OrderDetailAsync)
        MyBase._ItemType = [Global].App.GetAPITypeForInterface(MyBase._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub



    ''' <summary>
    ''' Typed indexer that checks bounds before touching the base list. An out-of-range index
    ''' returns Nothing instead of throwing. For example, with Count = 3, indexes 0 to 2 return
    ''' items, while 3 or -1 return Nothing. Callers must test the result for Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailAsync
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                ' DirectCast performs no conversion. A stored element that is not an
                ' OrderDetailAsync raises InvalidCastException here rather than returning Nothing.
                Return DirectCast(MyBase.Item(nIndex), OrderDetailAsync)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first element for which Match is True, or Nothing when none is. The search runs
    ''' over the collection that Expand() returns rather than over Me directly. Because this member
    ''' Shadows rather than Overrides, code holding the object as a BusinessObjectCollection calls
    ''' the base Find instead.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of OrderDetailAsync)) As OrderDetailAsync
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailAsync))")

        ' The check comes before the query is built, so a missing predicate fails with
        ' ArgumentNullException rather than a NullReferenceException when the first element is
        ' tested.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' The LINQ query is lazy, and FirstOrDefault stops at the first element that matches, so
        ' later elements are neither cast nor tested. Any element before that point which is not
        ' an OrderDetailAsync makes DirectCast throw.
        Return (From obj In Me.Expand() _
                Select detail = DirectCast(obj, OrderDetailAsync) _
                Where Match(detail)).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Same search as Find, but every element is cast and tested, and the matches are collected in
    ''' enumeration order. When nothing matches, the result is an empty list rather than Nothing, so
    ''' callers can rely on Count.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderDetailAsync)) As List(Of OrderDetailAsync)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailAsync))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' ToList runs the whole query at once and returns a new List. Adding to or removing from
        ' that list does not change this collection, but the items in it are the same object
        ' references.
        Return (From obj In Me.Expand() _
                Select detail = DirectCast(obj, OrderDetailAsync) _
                Where Match(detail)).ToList()
    End Function

    ''' <summary>
    ''' Each of the three Expand overloads forwards to its base counterpart and casts the result
    ''' back to OrderDetailAsyncs, so callers get typed access. DirectCast throws
    ''' InvalidCastException if the base returns an object of another type. Find and FindAll build
    ''' on this parameterless overload.
    ''' </summary>
    Public Shadows Function Expand() As OrderDetailAsyncs
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand, OrderDetailAsyncs)
    End Function

    ''' <summary>
    ''' newFilter is passed through untouched; what it selects is decided by the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailAsyncs
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), OrderDetailAsyncs)
    End Function

    ''' <summary>
    ''' The append flag is forwarded unchanged together with the filter; this class adds no logic of
    ''' its own around it.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailAsyncs
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), OrderDetailAsyncs)
    End Function

    ''' <summary>
    ''' Loads the rows for one composite key. The filter names must match the schema property names
    ''' OrderMasterAsyncId (KeyPosition 1) and OnsiteOrderLineNumber (KeyPosition 2), so renaming
    ''' either property means changing these strings too. For example, Fill(1001, 2) resets the
    ''' Filter, adds OrderMasterAsyncId with 1001 and OnsiteOrderLineNumber with 2, then calls the
    ''' parameterless Fill. The method is Overridable so subclasses can change how the key is
    ''' applied.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrderMasterAsyncId As Long, ByVal OnsiteOrderLineNumber As Decimal)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderMasterAsyncId As Long,ByVal OnsiteOrderLineNumber As Decimal)")
        ' The order matters: the shared Filter is reset first, the two key criteria are added
        ' after it, and only then does Fill() run with the filter as it stands.
        Filter.Reset()
        Filter.Add("OrderMasterAsyncId", OrderMasterAsyncId)
        Filter.Add("OnsiteOrderLineNumber", OnsiteOrderLineNumber)
        Fill()
    End Sub

    ''' <summary>
    ''' Adds Item through the base Add and returns Count - 1, the index of the last element after
    ''' the call. For example, a collection holding 4 items has Count 5 afterwards, so 4 is
    ''' returned. That value equals the new item's position only when the base places it at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As OrderDetailAsync) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailAsync)")

        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base create and attach a new element, then casts it to OrderDetailAsync. If the
    ''' base produces any other type, DirectCast raises InvalidCastException.
    ''' </summary>
    Public Overridable Shadows Function Add() As OrderDetailAsync
        _logger.Debug(BusinessContext, "Executing Add()")

        Return DirectCast(MyBase.Add(), OrderDetailAsync)
    End Function

    ''' <summary>
    ''' Forwards to the base Remove with the typed item; what happens when the item is not present
    ''' is left to the base.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As OrderDetailAsync)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailAsync)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the single Schema for this collection and registers it in Schemas. Each column is
    ''' described by a property-info object of the matching kind (String, Date, Decimal, Boolean,
    ''' Long or Integer). Name is the business property, ColumnName is the table column, and Type is
    ''' the .NET type, plus length or value limits, required flags and defaults. Properties are
    ''' added in alphabetical order of Name, not grouped by key or kind.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim iSch As New Schema
        ' String.IsNullOrEmpty treats Nothing and "" alike, so omitting the argument, passing
        ' Nothing or passing "" all select the default. The full-name default reads _List, which
        ' InitializeClass assigns.
        If Not String.IsNullOrEmpty(strFullName) Then
            iSch.Name = strFullName
        Else
            iSch.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            iSch.ItemCaption = strItemCaption
        Else
            iSch.ItemCaption = "Order Detail Async"
        End If

        ' Every property below maps to a column of this one table. Only OrderMasterAsyncId and
        ' OnsiteOrderLineNumber carry a KeyPosition, so the table key is that pair in that order.
        iSch.TableName = "ORDER_DETAIL_ASYNC"
        iSch.UsePrimarySearchGroup = True
        iSch.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
        ' Every later property gets its own variable created with New, so each iSch.Add receives a
        ' distinct object and no property-info instance is shared between two columns.
        Dim iProp As StringValuePropertyInfo

        iProp = New StringValuePropertyInfo
        With iProp
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            ' Nine properties set IsRequired = True: AddedBy, AddedOn, Amount, ConcurrencyId,
            ' LineStatusCode, LoadNumber, OnsiteOrderLineNumber, OrderMasterAsyncId and
            ' ProcessingStatusCode. All the others leave it at the property-info default.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            ' Length limits run from 0 to 20 characters, the same range that ChangedBy, which
            ' shares the USER_ID TypeRef, uses below.
            .MinLength = 0
            .MaxLength = 20

        End With
        iSch.Add(iProp)
        Dim dProp As New DateValuePropertyInfo
        With dProp
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = System.Type.GetType("System.DateTime")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Date.Today.Date is evaluated once, when the schema is built, not when a row is
            ' created. A schema built on one day and still in use on the next therefore supplies
            ' the earlier day as the default.
            .DefaultValue = Date.Today.Date
        End With
        iSch.Add(dProp)
        Dim deProp As New DecimalValuePropertyInfo
        With deProp
            .Name = "Amount"
            .ColumnName = "AMOUNT"
            .Type = System.Type.GetType("System.Decimal")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Amount"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Amount defaults to 0 and accepts negative values. The range of plus or minus
            ' 9999999999999.99 allows 13 integer digits and 2 decimal places; for example,
            ' -1234.50 is inside it and 10000000000000.00 is outside.
            .DefaultValue = 0
            .MinValue = -9999999999999.99D
            .MaxValue = 9999999999999.99D

        End With
        iSch.Add(deProp)
        ' AnonymousFlag and ExistingPledgePaymentFlag set no DefaultValue, whereas
        ' MappedApproachFlag, ProcessedToProductionFlag, ReceivedAtSiteFlag and RecurringGiftFlag
        ' all default to False.
        Dim boolProp As New BooleanValuePropertyInfo
        With boolProp
            .Name = "AnonymousFlag"
            .ColumnName = "ANONYMOUS_FLAG"
            .Type = System.Type.GetType("System.Boolean")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Anonymous"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        iSch.Add(boolProp)
        Dim StringProp1 As New StringValuePropertyInfo
        With StringProp1
            .Name = "Appeal"
            .ColumnName = "APPEAL"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Appeal"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "APPEAL_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        iSch.Add(StringProp1)
        Dim StringProp2 As New StringValuePropertyInfo
        With StringProp2
            .Name = "BidNumber"
            .ColumnName = "BID_NUMBER"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Bid Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' BidNumber is a plain varchar column allowing up to 8000 characters, far more than
            ' the 24 allowed for the code-type strings around it.
            .MaxLength = 8000
        End With
        iSch.Add(StringProp2)
        Dim StringProp3 As New StringValuePropertyInfo
        With StringProp3
            .Name = "Campaign"
            .ColumnName = "CAMPAIGN"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Campaign"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CAMPAIGN_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        iSch.Add(StringProp3)
        Dim StringProp4 As New StringValuePropertyInfo
        With StringProp4
            .Name = "ChangedBy"
            ' ChangedBy and ChangedOn map to MODOPER and MODDATE. Unlike AddedBy and AddedOn,
            ' neither is required and neither has a default.
            .ColumnName = "MODOPER"
            .Type = System.Type.GetType("System.String")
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
        iSch.Add(StringProp4)
        Dim ChangedOn As New DateValuePropertyInfo
        With ChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = System.Type.GetType("System.DateTime")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        iSch.Add(ChangedOn)
        Dim StringProp5 As New StringValuePropertyInfo
        With StringProp5
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_MEDIUM"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
        End With
        iSch.Add(StringProp5)
        Dim lngProp As New LongValuePropertyInfo
        With lngProp
            ' ConcurrencyId is required and defaults to 0. It is limited to 0 through 9999999,
            ' seven digits, even though its Int64 type could hold far more.
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 9999999
        End With
        iSch.Add(lngProp)
        Dim StringProp6 As New StringValuePropertyInfo
        With StringProp6
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 500
        End With
        iSch.Add(StringProp6)
        Dim boolProp1 As New BooleanValuePropertyInfo
        With boolProp1
            .Name = "ExistingPledgePaymentFlag"
            .ColumnName = "EXISTING_PLEDGE_PAYMENT_FLAG"
            .Type = System.Type.GetType("System.Boolean")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Existing Pledge Payment"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        iSch.Add(boolProp1)
        Dim StringProp7 As New StringValuePropertyInfo
        With StringProp7
            .Name = "Fund"
            .ColumnName = "FUND"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fund"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FUND_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        iSch.Add(StringProp7)
        Dim lngProp1 As New LongValuePropertyInfo
        With lngProp1
            ' FundEventTeamId allows up to 999999, one digit fewer than FundRaisingEventDetailId
            ' and FundRaisingEventId, which share the NUMERIC_ID TypeRef. The TypeRef does not fix
            ' the range here; each property sets its own.
            .Name = "FundEventTeamId"
            .ColumnName = "FUND_EVENT_TEAM_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fund Event Team Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999
        End With
        iSch.Add(lngProp1)
        Dim lngProp2 As New LongValuePropertyInfo
        With lngProp2
            .Name = "FundRaisingEventDetailId"
            .ColumnName = "FND_EVENT_DETAIL_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fund Raising Event Detail Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 9999999
        End With
        iSch.Add(lngProp2)
        Dim lngProp3 As New LongValuePropertyInfo
        With lngProp3
            .Name = "FundRaisingEventId"
            .ColumnName = "FND_EVENT_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fund Raising Event Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 9999999
        End With
        iSch.Add(lngProp3)
        Dim StringProp8 As New StringValuePropertyInfo
        With StringProp8
            ' GiftFrequencyCode sets no MinLength or MaxLength here, and neither do
            ' PledgePaymentFrequencyCode, ProcessingStatusCode and RecurringGiftStatusCode; the
            ' other string properties set both.
            .Name = "GiftFrequencyCode"
            .ColumnName = "GIFT_FREQUENCY_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Gift Frequency"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        iSch.Add(StringProp8)
        Dim lngProp4 As New LongValuePropertyInfo
        With lngProp4
            .Name = "ItemId"
            .ColumnName = "ITEM_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Item Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 9999999
        End With
        iSch.Add(lngProp4)
        Dim StringProp9 As New StringValuePropertyInfo
        With StringProp9
            .Name = "KeyCode"
            .ColumnName = "KEY_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        iSch.Add(StringProp9)
        Dim StringProp10 As New StringValuePropertyInfo
        With StringProp10
            .Name = "LineStatusCode"
            .ColumnName = "LINE_STATUS_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line Status"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        iSch.Add(StringProp10)
        Dim StringProp11 As New StringValuePropertyInfo
        With StringProp11
            .Name = "ListCode"
            .ColumnName = "LIST_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "List Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        iSch.Add(StringProp11)
        Dim StringProp12 As New StringValuePropertyInfo
        With StringProp12
            .Name = "ListDonorAs"
            .ColumnName = "LIST_DONOR_AS"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "List Donor As"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
        End With
        iSch.Add(StringProp12)
        Dim deProp1 As New DecimalValuePropertyInfo
        With deProp1
            ' LoadNumber is required and limited to 0 through 9999999 but has no DefaultValue, so
            ' a value has to come from elsewhere before it meets the requirement.
            .Name = "LoadNumber"
            .ColumnName = "LOAD_NO"
            .Type = System.Type.GetType("System.Decimal")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Load Number"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 9999999

        End With
        iSch.Add(deProp1)
        Dim boolProp2 As New BooleanValuePropertyInfo
        With boolProp2
            .Name = "MappedApproachFlag"
            .ColumnName = "MAPPED_APPROACH_FLAG"
            .Type = System.Type.GetType("System.Boolean")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Mapped Approach "
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        iSch.Add(boolProp2)
        Dim StringProp13 As New StringValuePropertyInfo
        With StringProp13
            .Name = "MarketCode"
            .ColumnName = "MARKET_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Market Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        iSch.Add(StringProp13)
        Dim donedate As New DateValuePropertyInfo
        With donedate
            .Name = "NextRecurringGiftDate"
            .ColumnName = "NEXT_RECURRING_GIFT_DATE"
            .Type = System.Type.GetType("System.DateTime")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Next Recurring Gift Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        iSch.Add(donedate)
        Dim deProp2 As New DecimalValuePropertyInfo
        With deProp2
            ' OnsiteOrderLineNumber is the second key column, after OrderMasterAsyncId. Its range
            ' of 0 through 99 is narrower than OrderLineNumber's 0 through 999, and it is one of
            ' the two values Fill(OrderMasterAsyncId, OnsiteOrderLineNumber) filters on.
            .Name = "OnsiteOrderLineNumber"
            .ColumnName = "ONSITE_ORDER_LINE_NO"
            .Type = System.Type.GetType("System.Decimal")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Onsite Order Line Number"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 99

        End With
        iSch.Add(deProp2)
        Dim StringProp14 As New StringValuePropertyInfo
        With StringProp14
            .Name = "OrderFailedReason"
            .ColumnName = "ORDER_FAILED_REASON"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Failed Reason"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 2000
        End With
        iSch.Add(StringProp14)
        Dim deProp3 As New DecimalValuePropertyInfo
        With deProp3
            ' OrderLineNumber is a separate, optional column with no KeyPosition, so changing it
            ' does not change which row the key identifies.
            .Name = "OrderLineNumber"
            .ColumnName = "ORDER_LINE_NO"
            .Type = System.Type.GetType("System.Decimal")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Line Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999

        End With
        iSch.Add(deProp3)
        Dim lngProp5 As New LongValuePropertyInfo
        With lngProp5
            ' OrderMasterAsyncId is the first key column. It is required and marked read-only on
            ' update, so once a row exists its value is not meant to change through an update.
            .Name = "OrderMasterAsyncId"
            .ColumnName = "ORDER_MASTER_ASYNC_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Master Async Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            ' The upper limit of 999999999999 (twelve digits) is well beyond Int32's 2147483647,
            ' which is why this property and ProductId and ProductMapId use Int64.
            .MaxValue = 999999999999
        End With
        iSch.Add(lngProp5)
        Dim StringProp15 As New StringValuePropertyInfo
        With StringProp15
            .Name = "OrderNumber"
            .ColumnName = "ORDER_NO"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 12
        End With
        iSch.Add(StringProp15)
        Dim donedate1 As New DateValuePropertyInfo
        With donedate1
            .Name = "PledgeEndDate"
            .ColumnName = "PLEDGE_END_DATE"
            .Type = System.Type.GetType("System.DateTime")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Pledge End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        iSch.Add(donedate1)
        Dim StringProp16 As New StringValuePropertyInfo
        With StringProp16
            .Name = "PledgePaymentFrequencyCode"
            .ColumnName = "PLEDGE_PAYMENT_FREQUENCY_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Pledge Payment Frequency"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        iSch.Add(StringProp16)
        Dim deProp4 As New DecimalValuePropertyInfo
        With deProp4
            .Name = "PledgePeriod"
            .ColumnName = "PLEDGE_PERIODS"
            .Type = System.Type.GetType("System.Decimal")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Pledge Period"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999

        End With
        iSch.Add(deProp4)
        Dim dProps As New DateValuePropertyInfo
        With dProps
            .Name = "PledgeStartDate"
            .ColumnName = "PLEDGE_START_DATE"
            .Type = System.Type.GetType("System.DateTime")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "PledgeStartDate"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        iSch.Add(dProps)
        Dim dProps1 As New DateValuePropertyInfo
        With dProps1
            .Name = "ProcessedToProductionDate"
            .ColumnName = "PROCESSED_TO_PRODUCTION_DATE"
            .Type = System.Type.GetType("System.DateTime")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Processed to Production Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        iSch.Add(dProps1)
        Dim boolProp3 As New BooleanValuePropertyInfo
        With boolProp3
            .Name = "ProcessedToProductionFlag"
            .ColumnName = "PROCESSED_TO_PRODUCTION_FLAG"
            .Type = System.Type.GetType("System.Boolean")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Processed to Production Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        iSch.Add(boolProp3)
        Dim StringProp17 As New StringValuePropertyInfo
        With StringProp17
            .Name = "ProcessingComments"
            .ColumnName = "PROCESSING_COMMENTS"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Processiong Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' ProcessingComments and OrderFailedReason share the COMMENTS_LONG TypeRef but differ
            ' in length: 9999999 characters here against 2000 there.
            .MaxLength = 9999999
        End With
        iSch.Add(StringProp17)
        Dim StringProp18 As New StringValuePropertyInfo
        With StringProp18
            .Name = "ProcessingStatusCode"
            .ColumnName = "PROCESSING_STATUS_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Processing Status Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' ProcessingStatusCode is required and is the only string property given a
            ' DefaultValue, "PENDING".
            .DefaultValue = "PENDING"
        End With
        iSch.Add(StringProp18)
        Dim lngProp6 As New LongValuePropertyInfo
        With lngProp6
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        iSch.Add(lngProp6)
        Dim lngProp7 As New LongValuePropertyInfo
        With lngProp7
            .Name = "ProductMapId"
            .ColumnName = "PRODUCT_MAP_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Map Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        iSch.Add(lngProp7)
        Dim boolProp4 As New BooleanValuePropertyInfo
        With boolProp4
            .Name = "ReceivedAtSiteFlag"
            .ColumnName = "RECEIVED_AT_SITE_FLAG"
            .Type = System.Type.GetType("System.Boolean")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Received At Site"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        iSch.Add(boolProp4)
        Dim boolProp5 As New BooleanValuePropertyInfo
        With boolProp5
            .Name = "RecurringGiftFlag"
            .ColumnName = "RECURRING_GIFT_FLAG"
            .Type = System.Type.GetType("System.Boolean")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Recurring Gift"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        iSch.Add(boolProp5)
        Dim StringProp19 As New StringValuePropertyInfo
        With StringProp19
            .Name = "RecurringGiftStatusCode"
            .ColumnName = "RECURRING_GIFT_STATUS_CODE"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Recurring Gift Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        iSch.Add(StringProp19)
        Dim StringProp20 As New StringValuePropertyInfo
        With StringProp20
            .Name = "SolicitorMastCust"
            .ColumnName = "SOLICITOR_MAST_CUST"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Solicitor Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is read from the cached application parameter CUS /
            ' CUSTOMER_ID_LENGTH, using a fresh BusinessContext, each time the schema is built.
            ' WalkerMasterCustomerId uses the same lookup, so both customer-id columns follow the
            ' configured length. Building the schema depends on this cache call succeeding.
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        iSch.Add(StringProp20)
        ' SolicitorSubCust sets no range and no default, whereas WalkerSubCustomerId, which shares
        ' the SUB_SEQUENCE TypeRef, is limited to 0 through 999 and defaults to 0.
        Dim intProp As New IntegerValuePropertyInfo
        With intProp
            .Name = "SolicitorSubCust"
            .ColumnName = "SOLICITOR_SUB_CUST"
            .Type = System.Type.GetType("System.Int32")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Solicitor Sub Customer Id"
            .IsValueType = True
            ' SolicitorSubCust is the only property in this schema that sets
            ' PropertySequenceNumber.
            .PropertySequenceNumber = 999
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        iSch.Add(intProp)
        Dim lngProp8 As New LongValuePropertyInfo
        With lngProp8
            .Name = "SubItemId"
            .ColumnName = "SUB_ITEM_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub Item Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999
        End With
        iSch.Add(lngProp8)
        Dim deProp5 As New DecimalValuePropertyInfo
        With deProp5
            .Name = "TotalPledgeAmount"
            .ColumnName = "TOTAL_PLEDGE_AMOUNT"
            .Type = System.Type.GetType("System.Decimal")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Total Pledge Amount"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            ' TotalPledgeAmount shares the AMOUNT TypeRef with Amount but accepts only 0 through
            ' 999999. For example, 1000000 is rejected here although it is well within Amount's
            ' range.
            .MaxValue = 999999

        End With
        iSch.Add(deProp5)
        Dim lngProp9 As New LongValuePropertyInfo
        With lngProp9
            .Name = "TRSJobId"
            .ColumnName = "TRS_JOB_ID"
            .Type = System.Type.GetType("System.Int64")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "TRS Job Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999
        End With
        iSch.Add(lngProp9)
        Dim StringProp21 As New StringValuePropertyInfo
        With StringProp21
            .Name = "WalkerMasterCustomerId"
            .ColumnName = "WALKER_MASTER_CUSTOMER_ID"
            .Type = System.Type.GetType("System.String")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Walker Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        iSch.Add(StringProp21)
        Dim intProp1 As New IntegerValuePropertyInfo
        With intProp1
            .Name = "WalkerSubCustomerId"
            .ColumnName = "WALKER_SUB_CUSTOMER_ID"
            .Type = System.Type.GetType("System.Int32")
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Walker Sub Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Defaults to 0 and accepts 0 through 999, a three-digit sub-customer number.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999

        End With
        iSch.Add(intProp1)


        ' The schema is registered only after every property has been added. If any step above
        ' throws, such as the cached parameter lookup, nothing is added to Schemas.
        Schemas.Add(iSch)
        _logger.Debug("Exiting InitializeSchema")
    End Sub


    ''' <summary>
    ''' Shared function that returns binding property descriptors for the item type without needing
    ''' an instance. It resolves the API type for OrderDetailAsync and, if that type exposes a
    ''' public static PropertyDescriptors method, returns its result. Otherwise it falls back to the
    ''' component model's reflection over the type's properties.
    ''' </summary>
    Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        Dim propInfo As MethodInfo
        Dim iType As System.Type
        iType = [Global].App.GetAPITypeForInterface(GetType(OrderDetailAsync))

        ' FlattenHierarchy is needed because, with Static, GetMethod otherwise ignores public
        ' static methods declared on base classes of the resolved type.
        propInfo = iType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Static Or BindingFlags.Public)
        If propInfo Is Nothing Then
            ' Fallback when no such method exists: TypeDescriptor.GetProperties describes the
            ' resolved type's properties through the standard component model.
            Return System.ComponentModel.TypeDescriptor.GetProperties(iType)
        Else
            ' Invoke is called with no target, since the method is static, and with no arguments,
            ' so the method found must take no parameters. Its result must be a
            ' PropertyDescriptorCollection, or DirectCast throws.
            Return DirectCast(propInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
