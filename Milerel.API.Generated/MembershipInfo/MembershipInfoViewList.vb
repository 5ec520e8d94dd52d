Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace MembershipInfo

''' <summary>
''' Bindable and ListBindable mark the list for data binding, and Description gives the name shown
''' for it.
''' </summary>
<Global.System.Serializable(), _
 System.ComponentModel.Description("MembershipInfoViewList"), _
 Bindable(True), ListBindable(True)> _
Public Class MembershipInfoViewList

    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger shared by all instances of the class; entry, exit and each call are logged at
    ''' debug level.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

    ''' <summary>
    ''' Adds no work of its own beyond the base constructor. InitializeClass and InitializeSchema
    ''' are overrides that nothing in this class calls, so they run only if and when the base
    ''' invokes them, not from any constructor here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub 'New

    ' Constructor used internally by generated code
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' The three identifiers reach the base in the order received. This class neither checks
        ' nor keeps them, so the base constructor alone decides how an empty or Nothing value is
        ' treated.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub 'New

    ' Constructors used by child list generation
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' Name and ParentObject go straight to the base. InitializeClass writes its default only
        ' when Name is empty, so a nonempty name that is already on the Name property when
        ' InitializeClass runs is kept and not replaced by MembershipInfoViewList.
        MyBase.New(Name, ParentObject)
    End Sub 'New

    ''' <summary>
    ''' Deserialization constructor; it passes the stored data to the base unchanged and keeps the
    ''' signature the runtime looks for.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub 'New

#End Region

    ''' <summary>
    ''' This must set _List before InitializeSchema runs without a name, because the default schema
    ''' name is taken from _List.FullName.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        ' These entry and exit lines are written without BusinessContext, like those in
        ' InitializeSchema. The logging calls in the public methods below all pass BusinessContext
        ' as their first argument.
        _logger.Debug("Entering InitializeClass()")
        ' A default is written only when Name is empty, so a name already set is kept.
        If Name.Length = 0 Then
            ' The default is the class name itself, so a list created without a name is known by
            ' the same text as the Description attribute on the class.
            Name = "MembershipInfoViewList"
        End If
        ' MilerelNamespace is assigned on every call whatever Name holds; only the name assignment
        ' above depends on a condition.
        MilerelNamespace = NamespaceEnum.Milerel
        ' _List must hold the list type before the next line hands it to GetAPITypeForInterface.
        ' With the two lines swapped, the mapping would be looked up for the earlier value of
        ' _List instead of this type.
        _List = GetType(MembershipInfoViewList)
        ' The declared list and item types are kept in _List and _Item, while _ListType and
        ' _ItemType hold the concrete types the application maps them to.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        ' The item follows the same order: _Item is assigned first because the next line maps it.
        ' The casts in Item, Find, FindAll and the parameterless Add all target this same
        ' MembershipInfoView type.
        _Item = GetType(MembershipInfoView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub 'InitializeClass

#Region "Methods"


    ''' <summary>
    ''' Typed accessor over the base collection. Inside the range it returns the base element cast
    ''' to MembershipInfoView. With Count = 3, indexes 0, 1 and 2 return items, while 3 or -1 return
    ''' Nothing. A stored element of any other type makes the cast throw InvalidCastException.
    ''' </summary>
    Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MembershipInfoView
        Get
            ' Any index outside 0 to Count - 1, negatives included, returns Nothing instead of
            ' throwing, so callers must test the result. And evaluates both comparisons, which is
            ' harmless here since neither has side effects.
            If nIndex >= 0 And nIndex < Count Then
                ' The element is read through MyBase.Item, not Me.Item, so the lookup goes to the
                ' base accessor and does not re-enter this property.
                Return CType(MyBase.Item(nIndex), MembershipInfoView)
            Else
                Return Nothing
            End If
        End Get
    End Property 'Item
    ''' <summary>
    ''' Returns the first element of the expanded list for which Match returns True, or Nothing when
    ''' none does. The search covers what Expand() returns, so Expand decides which elements are
    ''' examined; this list's own indexer is not walked. A predicate that throws stops the search,
    ''' and the exception reaches the caller.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of MembershipInfoView)) As MembershipInfoView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipInfoView))")
        ' A null predicate is rejected before Expand runs, so no rows are read for a bad call.
        If Match Is Nothing Then
            ' The string names the parameter, so the exception's ParamName reads Match and points
            ' the caller at the predicate argument.
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the list Expand() returns. Every element is cast to
        ' MembershipInfoView, and an element of another type throws InvalidCastException.
        Dim r = Expand()
        ' Where and FirstOrDefault are lazy, so Match is no longer called after the first hit;
        ' with no hit the result is Nothing.
        Return r.Select(Function(obj) CType(obj, MembershipInfoView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Collects each element of the expanded list that Match accepts, keeping the order in which
    ''' Expand's result enumerates them. ToList builds a new List, so adding to it or removing from
    ''' it leaves this collection unchanged. A list where no element matches comes back with Count
    ''' 0.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of MembershipInfoView)) As List(Of MembershipInfoView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipInfoView))")
        ' Same guard as Find: a null predicate throws before Expand runs.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Expand runs once for each FindAll call. Two FindAll calls in a row therefore each expand
        ' again and do not share one result.
        Dim r = Expand()
        ' Match is called for every element. With no hits the result is an empty list, never
        ' Nothing.
        Return r.Select(Function(obj) CType(obj, MembershipInfoView)).Where(Function(obj) Match(obj)).ToList()
    End Function 'FindAll
    ''' <summary>
    ''' These Expand overloads only log and return the base result typed as MembershipInfoViewList,
    ''' which is what Find and FindAll rely on.
    ''' </summary>
    Public Overloads Function Expand() As MembershipInfoViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function 'Expand

    ''' <summary>
    ''' newFilter is handed to the base without a null check, so a Nothing filter gets whatever
    ''' handling the base Expand gives it.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter) As MembershipInfoViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function 'Expand

    ''' <summary>
    ''' append is forwarded unchanged. The base decides how it affects rows already present.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipInfoViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function 'Expand


    ''' <summary>
    ''' Loads the rows for one order line. For example, Fill("1000045", 2D) resets Filter, adds
    ''' OrderNumber = "1000045" and OrderLineNumber = 2, then runs the parameterless Fill with those
    ''' two conditions only. Because the method is Overridable, a subclass can replace this overload
    ''' without touching the base Fill.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")

        ' Reset runs before the two conditions are added, so the fill is driven by the order and
        ' line given here and not by conditions set before the call.
        Filter.Reset()
        ' Filter keys are the schema property names (Name), not the view columns ORDER_NO and
        ' ORDER_LINE_NO. Renaming either property in InitializeSchema without changing these
        ' strings breaks this fill.
        Filter.Add("OrderNumber", OrderNumber)
        ' The line number is added as a Decimal, matching the Decimal Type that InitializeSchema
        ' gives OrderLineNumber. A caller holding an Integer line number is widened to Decimal by
        ' the parameter, so 2 arrives as 2D.
        Filter.Add("OrderLineNumber", OrderLineNumber)

        ' The parameterless Fill reads rows with the filter just built. Neither argument is
        ' checked here; the schema allows OrderLineNumber from -999 to 999 and OrderNumber up to
        ' 10 characters.
        Fill()
    End Sub 'Fill

    ''' <summary>
    ''' Adds an existing item and returns a position worked out from Count afterwards. Any value the
    ''' base Add returns is not used.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As MembershipInfoView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipInfoView)")
        ' The item is passed to the base as given; this overload does not test it for Nothing or
        ' check whether it is already in the list.
        MyBase.Add(Item)
        ' Count is read after the base add, so adding to a list of 3 items returns 3. That equals
        ' the new item's index only while the base appends at the end.
        Return Count - 1
    End Function 'Add

    ''' <summary>
    ''' Returns the object that the base Add() produces, typed as MembershipInfoView. The caller
    ''' gets the new item itself to fill in, not an index as from the other Add overload.
    ''' </summary>
    Public Overridable Overloads Function Add() As MembershipInfoView
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base creates the new item; the cast expects a MembershipInfoView and throws
        ' InvalidCastException for any other type.
        Return CType(MyBase.Add(), MembershipInfoView)
    End Function 'Add

    ''' <summary>
    ''' Removal is handed entirely to the base. As a Sub it returns nothing, so a caller cannot
    ''' learn from this method whether Item was in the list.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As MembershipInfoView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipInfoView)")
        MyBase.Remove(Item)
    End Sub 'Remove


    ''' <summary>
    ''' Builds one Schema describing the view's columns and registers it in Schemas. Each column
    ''' gets a property info whose class matches its .NET type: String, Date, Decimal, Boolean, Long
    ''' or Integer, plus one Code property. Each is set up in its own With block and added to
    ''' oSchema before the next is created. The two optional arguments override only the schema name
    ''' and the item caption.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        ' Nothing here reuses an earlier schema; each call builds a fresh Schema object and adds
        ' it to Schemas at the end.
        Dim oSchema As Schema = New Schema()

        ' Nothing and an empty string both fall back to the defaults, so passing "" behaves the
        ' same as omitting the argument.
        If Not String.IsNullOrEmpty(strFullName) Then
            ' A supplied name is used as it stands, with no check against _List; the caption below
            ' is chosen the same way.
            oSchema.Name = strFullName
        Else
            ' With no name supplied, the schema name is _List's namespace-qualified type name, a
            ' path ending in MembershipInfo.MembershipInfoViewList.
            oSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
        Else
            ' The fallback caption is fixed text and does not follow Name or strFullName, so
            ' renaming the list leaves the caption as Membership Info View.
            oSchema.ItemCaption = "Membership Info View"
        End If
        ' Rows come from this view, and the DatabaseObjectType set below marks the source as a
        ' view rather than a table.
        oSchema.TableName = "MBR_MEMBERSHIP_INFO_VW"
        oSchema.UsePrimarySearchGroup = True
        oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View


        ' Start of the column definitions. In each block, Name is the property name used by code
        ' and by Filter keys, and ColumnName is the view column it reads. The two are spelled
        ' differently, as ActiveLevel1Flag and active_level1_flag show here.
        Dim propActiveLevel1Flag As New StringValuePropertyInfo()
        With propActiveLevel1Flag
            .Name = "ActiveLevel1Flag"
            .ColumnName = "active_level1_flag"
            ' Type is String for every StringValuePropertyInfo here. The other info classes pair
            ' the same way: DateValuePropertyInfo with Date, DecimalValuePropertyInfo with
            ' Decimal, BooleanValuePropertyInfo with Boolean, LongValuePropertyInfo with Long and
            ' IntegerValuePropertyInfo with Integer. Changing a column's type therefore means
            ' changing both the class and Type.
            .Type = GetType(String)
            ' PropertyType is Value on each property built here except ProductTypeCode at the end,
            ' the one Code property.
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active Level1 Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            ' Unicode is False on every property in this schema, which matches non-Unicode column
            ' types such as the varchar in TypeRef.
            .Unicode = False
            .TypeRef = "varchar"
            ' AccessModifier is Public on every property in this schema.
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' 8000 is the largest fixed length a SQL Server varchar column can declare; every
            ' column typed varchar here uses it.
            .MaxLength = 8000
        End With
        ' Each oSchema.Add follows its With block, so a property joins the schema only after all
        ' of its settings are made.
        oSchema.Add(propActiveLevel1Flag)
        Dim propBatch As New StringValuePropertyInfo()
        With propBatch
            .Name = "Batch"
            .ColumnName = "batch"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Batch"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' TypeRef here names a column type, BATCH_ID, not a base SQL type. The MaxLength set
            ' below gives the length for it.
            .TypeRef = "BATCH_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Batch, InvoiceNumber and both order numbers share the 10-character limit of their
            ' column types.
            .MaxLength = 10
        End With
        oSchema.Add(propBatch)
        Dim propCurrencyCode As New StringValuePropertyInfo()
        With propCurrencyCode
            .Name = "CurrencyCode"
            .ColumnName = "currency_code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Currency"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        ' Unlike the other CODE_CODE strings, CurrencyCode's block sets neither MinLength nor
        ' MaxLength, so both keep whatever StringValuePropertyInfo starts with.
        oSchema.Add(propCurrencyCode)
        ' Date columns use DateValuePropertyInfo with Type Date and TypeRef datetime, and none of
        ' them sets a minimum or maximum value.
        Dim propCycleBeginDate As New DateValuePropertyInfo()
        With propCycleBeginDate
            .Name = "CycleBeginDate"
            .ColumnName = "cycle_begin_date"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cycle Begin Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propCycleBeginDate)
        Dim propCycleEndDate As New DateValuePropertyInfo()
        With propCycleEndDate
            .Name = "CycleEndDate"
            .ColumnName = "cycle_end_date"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cycle End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propCycleEndDate)
        ' ColumnName keeps the view's own spelling: upper case for DUE_DATE, lower case for the
        ' cycle dates. Name stays in Pascal case either way.
        Dim propDueDate As New DateValuePropertyInfo()
        With propDueDate
            .Name = "DueDate"
            .ColumnName = "DUE_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Due Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propDueDate)
        ' FulfillDate is optional, while FulfillStatusCode below is required.
        Dim propFulfillDate As New DateValuePropertyInfo()
        With propFulfillDate
            .Name = "FulfillDate"
            .ColumnName = "FULFILL_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Fulfill Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propFulfillDate)
        Dim propFulfillStatusCode As New StringValuePropertyInfo()
        With propFulfillStatusCode
            .Name = "FulfillStatusCode"
            .ColumnName = "fulfill_status_code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Fulfill Status Code"
            .IsValueType = True
            ' IsRequired is set only on some properties. Where a block omits it, as on the dates
            ' before this one, nothing in this method marks that column required.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' CODE_CODE columns here are limited to 24 characters, the same as the PRODUCT_CODE
            ' columns.
            .MaxLength = 24
        End With
        oSchema.Add(propFulfillStatusCode)
        Dim propGraceDate As New DateValuePropertyInfo()
        With propGraceDate
            .Name = "GraceDate"
            .ColumnName = "grace_date"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Grace Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propGraceDate)
        Dim propInitialBeginDate As New DateValuePropertyInfo()
        With propInitialBeginDate
            .Name = "InitialBeginDate"
            .ColumnName = "initial_begin_date"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Initial Begin Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propInitialBeginDate)
        ' Neither InvoiceDate nor InvoiceNumber sets IsRequired, so both invoice columns are
        ' optional in this schema.
        Dim propInvoiceDate As New DateValuePropertyInfo()
        With propInvoiceDate
            .Name = "InvoiceDate"
            .ColumnName = "INVOICE_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Invoice Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propInvoiceDate)
        Dim propInvoiceNumber As New StringValuePropertyInfo()
        With propInvoiceNumber
            .Name = "InvoiceNumber"
            .ColumnName = "INVOICE_NO"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Invoice Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "INVOICE_NO"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        oSchema.Add(propInvoiceNumber)
        ' KeyCode is an optional CODE_CODE string. KeyPosition is set only on OrderNumber and
        ' OrderLineNumber, not here.
        Dim propKeyCode As New StringValuePropertyInfo()
        With propKeyCode
            .Name = "KeyCode"
            .ColumnName = "KEY_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Key Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propKeyCode)
        Dim propLevel1 As New StringValuePropertyInfo()
        With propLevel1
            .Name = "Level1"
            .ColumnName = "level1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Level1"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MBR_LEVEL"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The three MBR_LEVEL columns share a 12-character limit; only Level1 is required.
            .MaxLength = 12
        End With
        oSchema.Add(propLevel1)
        Dim propLevel1Description As New StringValuePropertyInfo()
        With propLevel1Description
            ' Description columns such as level1_descr and mbr_group_descr are plain varchar with
            ' the 8000 limit instead of a named TypeRef, and neither is required.
            .Name = "Level1Description"
            .ColumnName = "level1_descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Level1 Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(propLevel1Description)
        Dim propLevel2 As New StringValuePropertyInfo()
        With propLevel2
            .Name = "Level2"
            .ColumnName = "level2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Level2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MBR_LEVEL"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 12
        End With
        oSchema.Add(propLevel2)
        Dim propLevel3 As New StringValuePropertyInfo()
        With propLevel3
            .Name = "Level3"
            .ColumnName = "level3"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Level3"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MBR_LEVEL"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 12
        End With
        oSchema.Add(propLevel3)
        Dim propLineStatusCode As New StringValuePropertyInfo()
        With propLineStatusCode
            .Name = "LineStatusCode"
            .ColumnName = "LINE_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Line Status Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propLineStatusCode)
        Dim propLineStatusDate As New DateValuePropertyInfo()
        With propLineStatusDate
            .Name = "LineStatusDate"
            .ColumnName = "LINE_STATUS_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Line Status Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propLineStatusDate)
        Dim propLineStatusReasonCode As New StringValuePropertyInfo()
        With propLineStatusReasonCode
            ' LineStatusReasonCode is optional, while LineStatusCode above is required, though
            ' both are CODE_CODE strings of up to 24 characters.
            .Name = "LineStatusReasonCode"
            .ColumnName = "LINE_STATUS_REASON_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Line Status Reason Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propLineStatusReasonCode)
        ' LineTypeCode, ListCode and MarketCode share the CODE_CODE type and the 24-character
        ' limit, and none of the three is required.
        Dim propLineTypeCode As New StringValuePropertyInfo()
        With propLineTypeCode
            .Name = "LineTypeCode"
            .ColumnName = "LINE_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Line Type Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propLineTypeCode)
        Dim propListCode As New StringValuePropertyInfo()
        With propListCode
            .Name = "ListCode"
            .ColumnName = "LIST_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "List Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propListCode)
        Dim propMarketCode As New StringValuePropertyInfo()
        With propMarketCode
            .Name = "MarketCode"
            .ColumnName = "MARKET_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Market Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propMarketCode)
        ' The Boolean flags use BooleanValuePropertyInfo with TypeRef YES_NO. ActiveLevel1Flag,
        ' PrimaryLevel1Flag and PrimaryMemberGroupFlag are typed String with varchar, so those
        ' three are not exposed as Boolean.
        Dim propMasterProductFlag As New BooleanValuePropertyInfo()
        With propMasterProductFlag
            .Name = "MasterProductFlag"
            .ColumnName = "MASTER_PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' MasterProductFlag defaults to True, while PackageFlag below defaults to False; both
            ' YES_NO columns are exposed as Boolean.
            .DefaultValue = True
        End With
        oSchema.Add(propMasterProductFlag)
        ' MemberGroup is required, while its description column, MembershipGroupDescription, is
        ' not.
        Dim propMemberGroup As New StringValuePropertyInfo()
        With propMemberGroup
            .Name = "MemberGroup"
            .ColumnName = "member_group"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Member Group"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propMemberGroup)
        Dim propMembershipGroupDescription As New StringValuePropertyInfo()
        With propMembershipGroupDescription
            .Name = "MembershipGroupDescription"
            .ColumnName = "mbr_group_descr"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Group Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(propMembershipGroupDescription)
        Dim propOrderDate As New DateValuePropertyInfo()
        With propOrderDate
            ' OrderDate is one of only two required dates in this schema; ProductStatusDate is the
            ' other.
            .Name = "OrderDate"
            .ColumnName = "order_date"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propOrderDate)
        ' The value properties are added in alphabetical order of Name, so OrderLineNumber comes
        ' before OrderNumber. The key order is held by KeyPosition, 2 here and 1 on OrderNumber,
        ' not by the order of the adds.
        Dim propOrderLineNumber As New DecimalValuePropertyInfo()
        With propOrderLineNumber
            .Name = "OrderLineNumber"
            .ColumnName = "ORDER_LINE_NO"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Line Number"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            ' -999 to 999 allows three digits on either side of zero; OriginalOrderLineNumber and
            ' both sub customer ids use the same range.
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(propOrderLineNumber)
        Dim propOrderNumber As New StringValuePropertyInfo()
        With propOrderNumber
            .Name = "OrderNumber"
            .ColumnName = "ORDER_NO"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsRequired = True
            ' OrderNumber is key position 1 and OrderLineNumber (above) is position 2; together
            ' they are the key Fill filters on, so their names must stay equal to the strings in
            ' Fill.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORDER_NO"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        oSchema.Add(propOrderNumber)
        Dim propOrganizationId As New StringValuePropertyInfo()
        With propOrganizationId
            ' A Filter on the organization columns uses the names OrganizationId and
            ' OrganizationUnitId, as Fill does for the order key, not the column names org_id and
            ' org_unit_id.
            .Name = "OrganizationId"
            .ColumnName = "org_id"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Both organization columns use the ORG type with an 8-character limit and are
            ' required.
            .MaxLength = 8
        End With
        oSchema.Add(propOrganizationId)
        Dim propOrganizationUnitId As New StringValuePropertyInfo()
        With propOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "org_unit_id"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        oSchema.Add(propOrganizationUnitId)
        ' The original order pair mirrors OrderNumber and OrderLineNumber in type and limits but
        ' sets neither IsRequired nor KeyPosition, so both of its properties are optional and
        ' neither has a key position.
        Dim propOriginalOrderLineNumber As New DecimalValuePropertyInfo()
        With propOriginalOrderLineNumber
            .Name = "OriginalOrderLineNumber"
            .ColumnName = "ORIGINAL_ORDER_LINE_NO"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Original Order Line Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(propOriginalOrderLineNumber)
        Dim propOriginalOrderNumber As New StringValuePropertyInfo()
        With propOriginalOrderNumber
            .Name = "OriginalOrderNumber"
            .ColumnName = "ORIGINAL_ORDER_NO"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Original Order Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORDER_NO"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 10
        End With
        oSchema.Add(propOriginalOrderNumber)
        Dim propPackageDiscountPercent As New DecimalValuePropertyInfo()
        With propPackageDiscountPercent
            .Name = "PackageDiscountPercent"
            .ColumnName = "PACKAGE_DISCOUNT_PCT"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Package Discount Percent"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PERCENTAGE"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            ' Three whole and three decimal digits either way, so 12.5 and -999.999 fit and 1000
            ' does not; the default is 0.
            .MinValue = -999.999D
            .MaxValue = 999.999D
        End With
        oSchema.Add(propPackageDiscountPercent)
        Dim propPackageFlag As New BooleanValuePropertyInfo()
        With propPackageFlag
            .Name = "PackageFlag"
            .ColumnName = "PACKAGE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Package Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        oSchema.Add(propPackageFlag)
        ' PackageProductId is an optional NUMERIC_ID. ProductId further down is required and has
        ' the same Long type and range.
        Dim propPackageProductId As New LongValuePropertyInfo()
        With propPackageProductId
            .Name = "PackageProductId"
            .ColumnName = "PACKAGE_PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Package Product Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            ' Twelve nines, 999,999,999,999, is beyond Integer's 2,147,483,647, which is why the
            ' product ids are Long.
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        oSchema.Add(propPackageProductId)
        ' ParentProduct and ProductCode are both required PRODUCT_CODE strings of up to 24
        ' characters.
        Dim propParentProduct As New StringValuePropertyInfo()
        With propParentProduct
            .Name = "ParentProduct"
            .ColumnName = "parent_product"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propParentProduct)
        Dim propPriceBeginDate As New DateValuePropertyInfo()
        With propPriceBeginDate
            .Name = "PriceBeginDate"
            .ColumnName = "PRICE_BEGIN_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Price Begin Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propPriceBeginDate)
        Dim propPricingCurrencyCode As New StringValuePropertyInfo()
        With propPricingCurrencyCode
            .Name = "PricingCurrencyCode"
            .ColumnName = "PRICING_CURRENCY_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pricing Currency Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CURRENCY"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Pricing currency is limited to 6 characters by its CURRENCY type.
            .MaxLength = 6
        End With
        oSchema.Add(propPricingCurrencyCode)
        ' PricingMethodCode is required, while PricingCurrencyCode above and PriceBeginDate are
        ' optional.
        Dim propPricingMethodCode As New StringValuePropertyInfo()
        With propPricingMethodCode
            .Name = "PricingMethodCode"
            .ColumnName = "PRICING_METHOD_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pricing Method Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propPricingMethodCode)
        Dim propPrimaryLevel1Flag As New StringValuePropertyInfo()
        With propPrimaryLevel1Flag
            .Name = "PrimaryLevel1Flag"
            .ColumnName = "primary_level1_flag"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Primary Level1 Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(propPrimaryLevel1Flag)
        Dim propPrimaryMemberGroupFlag As New StringValuePropertyInfo()
        With propPrimaryMemberGroupFlag
            .Name = "PrimaryMemberGroupFlag"
            .ColumnName = "primary_member_group_flag"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Primary Member Group Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(propPrimaryMemberGroupFlag)
        Dim propProductClassCode As New StringValuePropertyInfo()
        With propProductClassCode
            .Name = "ProductClassCode"
            .ColumnName = "PRODUCT_CLASS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Class Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propProductClassCode)
        Dim propProductCode As New StringValuePropertyInfo()
        With propProductCode
            .Name = "ProductCode"
            .ColumnName = "product_Code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propProductCode)
        Dim propProductId As New LongValuePropertyInfo()
        With propProductId
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        oSchema.Add(propProductId)
        ' The long and short product names are optional varchar strings; neither block sets
        ' IsRequired.
        Dim propProductLongName As New StringValuePropertyInfo()
        With propProductLongName
            .Name = "ProductLongName"
            .ColumnName = "product_long_name"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Long Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(propProductLongName)
        Dim propProductShortName As New StringValuePropertyInfo()
        With propProductShortName
            .Name = "ProductShortName"
            .ColumnName = "product_short_name"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Short Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(propProductShortName)
        ' ProductStatusCode and ProductStatusDate are both required, so a row needs values for
        ' both parts of the product status.
        Dim propProductStatusCode As New StringValuePropertyInfo()
        With propProductStatusCode
            .Name = "ProductStatusCode"
            .ColumnName = "PRODUCT_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Status Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propProductStatusCode)
        Dim propProductStatusDate As New DateValuePropertyInfo()
        With propProductStatusDate
            .Name = "ProductStatusDate"
            .ColumnName = "PRODUCT_STATUS_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Status Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propProductStatusDate)
        ' RateCode and RateStructure are optional CODE_CODE strings with the same 24-character
        ' limit.
        Dim propRateCode As New StringValuePropertyInfo()
        With propRateCode
            .Name = "RateCode"
            .ColumnName = "RATE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Rate Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propRateCode)
        Dim propRateStructure As New StringValuePropertyInfo()
        With propRateStructure
            .Name = "RateStructure"
            .ColumnName = "RATE_STRUCTURE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Rate Structure"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propRateStructure)
        ' RecordTypeCode is required, unlike the two rate columns just before it.
        Dim propRecordTypeCode As New StringValuePropertyInfo()
        With propRecordTypeCode
            .Name = "RecordTypeCode"
            .ColumnName = "record_type_code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Record Type Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(propRecordTypeCode)
        ' The three renewal dates are optional datetime columns, and none of them sets a range.
        Dim propRenewalDate As New DateValuePropertyInfo()
        With propRenewalDate
            .Name = "RenewalDate"
            .ColumnName = "renewal_date"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Renewal Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propRenewalDate)
        Dim propRenewalDateNextOrder As New DateValuePropertyInfo()
        With propRenewalDateNextOrder
            .Name = "RenewalDateNextOrder"
            .ColumnName = "renewal_date_next_order"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Renewal Date Next Order"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propRenewalDateNextOrder)
        Dim propRenewalDateThisOrder As New DateValuePropertyInfo()
        With propRenewalDateThisOrder
            .Name = "RenewalDateThisOrder"
            .ColumnName = "renewal_date_this_order"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Renewal Date This Order"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(propRenewalDateThisOrder)
        ' The ship customer is a pair, a String master id and an Integer sub id, and both halves
        ' are required. The subgroup pair below sets IsRequired on neither half.
        Dim propShipMasterCustomerId As New StringValuePropertyInfo()
        With propShipMasterCustomerId
            .Name = "ShipMasterCustomerId"
            .ColumnName = "ship_master_customer_id"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ship Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The limit is not a fixed number. It comes from the cached application parameter
            ' CUSTOMER_ID_LENGTH under CUS, read through a new BusinessContext each time the
            ' schema is built, so it follows that parameter rather than this file.
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        oSchema.Add(propShipMasterCustomerId)
        Dim propShipSubCustomerId As New IntegerValuePropertyInfo()
        With propShipSubCustomerId
            .Name = "ShipSubCustomerId"
            .ColumnName = "ship_sub_customer_id"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ship Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            ' SUB_SEQUENCE values are Integer, limited to -999 to 999.
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(propShipSubCustomerId)
        Dim propSubgroupMasterCustomer As New StringValuePropertyInfo()
        With propSubgroupMasterCustomer
            .Name = "SubgroupMasterCustomer"
            .ColumnName = "SUBGROUP_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subgroup Master Customer"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Same parameter as ShipMasterCustomerId, so both customer id columns share one
            ' length; change both lookups together.
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        oSchema.Add(propSubgroupMasterCustomer)
        Dim propSubgroupSubCustomer As New IntegerValuePropertyInfo()
        With propSubgroupSubCustomer
            .Name = "SubgroupSubCustomer"
            .ColumnName = "SUBGROUP_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subgroup Sub Customer"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(propSubgroupSubCustomer)
        ' Subsystem is required, and at 4 characters it has the shortest fixed length of any
        ' string property in the schema.
        Dim propSubsystem As New StringValuePropertyInfo()
        With propSubsystem
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Subsystem codes are at most 4 characters.
            .MaxLength = 4
        End With
        oSchema.Add(propSubsystem)
        ' This is the only Code property. It carries the AppLookup type and the AppCodeLookup name
        ' that the other properties lack, and it sets no length bounds.
        Dim propProductTypeCode As New CodePropertyInfo()
        With propProductTypeCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppLookup
            .LookupName = "AppCodeLookup"
            .Name = "ProductTypeCode"
            .ColumnName = "PRODUCT_TYPE_CODE"
            .Type = GetType(String)
            ' PropertyType is Code here, while Type stays String and IsValueType stays True as on
            ' the value properties. The lookup settings above are what set this property apart.
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Type Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        ' ProductTypeCode is added after the alphabetical run of value properties and is the last
        ' property before the schema is registered.
        oSchema.Add(propProductTypeCode)
        ' The schema is added to Schemas once, after every property is on it.
        Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub 'InitializeSchema
#End Region

#Region "Temporary property and method used by Persongen"

    ''' <summary>
    ''' Shared and Shadows hide the base member of the same name, so code that holds this list as a
    ''' BusinessObjectCollection does not reach this version.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Descriptors are taken from the concrete type the application maps MembershipInfoView to,
        ' not from the declared type, so binding sees that mapped type's properties.
        Dim typ As Type = [Global].App.GetAPITypeForInterface(GetType(MembershipInfoView))
        ' GetMethod looks the method up by name alone, so if the mapped type has more than one
        ' public static PropertyDescriptors overload it throws AmbiguousMatchException.
        ' FlattenHierarchy lets a public static method declared on a base type of typ be found as
        ' well.
        Dim b_method As System.Reflection.MethodInfo = typ.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' GetMethod returns Nothing when typ and its base types have no public static member of
        ' that name. An instance method called PropertyDescriptors does not count, because
        ' BindingFlags.Static is given without BindingFlags.Instance.
        If (b_method Is Nothing) Then
            ' With no static PropertyDescriptors on the mapped type, the ordinary properties of
            ' that type are described through TypeDescriptor instead.
            Return TypeDescriptor.GetProperties(typ)
        Else
            ' Invoke passes no arguments, so the method found must take none or a
            ' TargetParameterCountException follows. The Object it returns becomes the
            ' PropertyDescriptorCollection result only if it actually is one.
            Return b_method.Invoke(Nothing, Nothing)
        End If
    End Function

#End Region

End Class 'MembershipInfoViewList

End Namespace
