' Holds a typed, data-bindable collection of order detail meeting attendance rows read from a
' database view, built on BusinessObjectCollection. InitializeClass sets the collection name,
' namespace and list and item types, resolving the API types through
' [Global].App.GetAPITypeForInterface. InitializeSchema describes every column of the view as a
' typed property, and eight of those columns carry key positions 1 to 8. Fill resets the shared
' base Filter, adds one value for each of those eight keys in key order, then calls the base Fill.
' Find and FindAll search the result of Expand(), while Item, Add and Remove cast and forward to
' the base class.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.Data.SqlTypes
Imports Milerel.API.Core

Namespace OrderInfo
    ''' <summary>
    ''' Serializable lets instances go through the SerializationInfo constructor below, and the
    ''' Bindable and ListBindable attributes mark the class as a list source for ComponentModel data
    ''' binding.
    ''' </summary>
    <Serializable(),
    System.ComponentModel.Description("OrderDetailMeetingAttendanceViewList"),
    System.ComponentModel.Bindable(True),
    ListBindable(True)> _
    Public Class OrderDetailMeetingAttendanceViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance of this list, so all of them log under the same class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Does no setup of its own; everything is left to the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.new()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers unchanged to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.new(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the list under a given name and parent object, both handed to the base
        ''' constructor, for use as a child collection of another business object.
        ''' </summary>
        Public Sub New(Name As String,
                       ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor required by the Serializable pattern; it relies entirely on
        ''' the base class to restore state from the SerializationInfo.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the identity of the collection: its name, its namespace and the declared and
        ''' resolved types of the list and its items, which the base class uses when it creates and
        ''' casts items.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Writes the default name only when Name is empty, so a name that is already set, for
            ' example one passed to the Name and ParentObject constructor, is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "OrderDetailMeetingAttendanceViewList"
            End If
            ' The namespace is a fixed enum value cast from the integer 19; it is not computed.
            Me.MilerelNamespace = CType(19, TIMSS.Enumerations.NamespaceEnum)
            Me._List = GetType(OrderDetailMeetingAttendanceViewList)
            ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
            ' API types the application maps them to, which may be different concrete types.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(OrderDetailMeetingAttendanceView)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' The indexer returns Nothing instead of throwing when the index is out of range. With
        ''' Count = 3, indexes 0, 1 and 2 return items, while 3 or -1 return Nothing, so callers
        ''' must check for Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As OrderDetailMeetingAttendanceView
            Get
                ' Both bounds are checked before the base indexer is reached, so the base indexer
                ' never sees an out-of-range index from here.
                If (nIndex >= 0) And (nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), OrderDetailMeetingAttendanceView)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item matching the predicate, or Nothing when none matches. It searches
        ''' the list returned by Expand() rather than just the items currently in this instance.
        ''' </summary>
        Public Overloads Function Find(Match As Predicate(Of OrderDetailMeetingAttendanceView)) As OrderDetailMeetingAttendanceView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailMeetingAttendanceView))")
            ' A missing predicate is rejected with ArgumentNullException before Expand is called,
            ' so a Nothing predicate never triggers any expansion.
            If Not Match Is Nothing Then
                Dim ExpandedList As OrderDetailMeetingAttendanceViewList = Me.Expand
                ' Each element is cast to the view type before the predicate sees it, so a stored
                ' object of another type would raise InvalidCastException. FirstOrDefault stops
                ' the lazy query at the first match, so items after it are neither cast nor
                ' tested.
                Return ExpandedList.Select(Function(obj) CType(obj, OrderDetailMeetingAttendanceView)).Where(Function(obj) Match(obj)).FirstOrDefault
            Else
                Throw New ArgumentNullException("Match")
            End If

        End Function

        ''' <summary>
        ''' Same search as Find, but it collects every match into a new List in the order of the
        ''' expanded list. When nothing matches, it returns an empty list, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(Match As Predicate(Of OrderDetailMeetingAttendanceView)) As List(Of OrderDetailMeetingAttendanceView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailMeetingAttendanceView))")
            If Not Match Is Nothing Then
                Dim ExpandedList As OrderDetailMeetingAttendanceViewList = Me.Expand
                ' ToList forces the whole query to run now, so the returned List is separate from
                ' the collection and stays the same if the collection changes later.
                Return ExpandedList.Select(Function(obj) CType(obj, OrderDetailMeetingAttendanceView)).Where(Function(obj) Match(obj)).ToList
            Else
                Throw New ArgumentNullException("Match")
            End If
        End Function

        ''' <summary>
        ''' The Expand overloads only log and delegate to the base, returning the result typed as
        ''' this list so that Find and FindAll can use it without a cast.
        ''' </summary>
        Public Overloads Function Expand() As OrderDetailMeetingAttendanceViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function
        Public Overloads Function Expand(newFilter As Filter) As OrderDetailMeetingAttendanceViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is passed unchanged to the base Expand; this wrapper adds no handling of
        ''' its own.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As OrderDetailMeetingAttendanceViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads the rows matching one full key. The eight arguments correspond to the eight schema
        ''' properties that have KeyPosition 1 to 8: OrganizationId, OrganizationUnitId, ProductId,
        ''' OrderNumber, OrderLineNumber, ShipMasterCustomerId, ShipSubCustomerId and Employerid,
        ''' added in that same order.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal ProductId As Long, ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal, ByVal ShipMasterCustomerId As String, ByVal ShipSubCustomerId As Integer, ByVal Employerid As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ProductId As Long,ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal ShipMasterCustomerId As String,ByVal ShipSubCustomerId As Integer,ByVal Employerid As String)")
            ' Reset clears any earlier criteria first; without it, values from a previous Fill or
            ' Expand call could stay in the shared Filter and narrow this load.
            MyBase.Filter.Reset()
            ' Filter names are the schema property Names, not the column names. For example,
            ' OrganizationId maps to ORG_ID in InitializeSchema, so renaming a property in the
            ' schema means changing the matching name here.
            MyBase.Filter.Add("OrganizationId", OrganizationId)
            MyBase.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            MyBase.Filter.Add("ProductId", ProductId)
            MyBase.Filter.Add("OrderNumber", OrderNumber)
            MyBase.Filter.Add("OrderLineNumber", OrderLineNumber)
            MyBase.Filter.Add("ShipMasterCustomerId", ShipMasterCustomerId)
            MyBase.Filter.Add("ShipSubCustomerId", ShipSubCustomerId)
            MyBase.Filter.Add("Employerid", Employerid)
            ' Calls the parameterless Fill, which reads its criteria from the Filter just built.
            ' The Filter keeps these eight values after the call returns.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base Add. When the base appends at the end, this is the new
        ''' item's index: a list holding 4 items returns 4 for the fifth item.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderDetailMeetingAttendanceView) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailMeetingAttendanceView)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Returns whatever the base parameterless Add produces, typed as the view, so callers get
        ''' the new item itself rather than an index.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderDetailMeetingAttendanceView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        ''' <summary>
        ''' Forwards to the base Remove without any checks of its own.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderDetailMeetingAttendanceView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailMeetingAttendanceView)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the one Schema for this list and registers it. Both optional arguments override
        ''' the defaults only when they are neither Nothing nor empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSch As New Schema
            ' Without a full name, the schema takes the full name of the declared list type set in
            ' InitializeClass, so InitializeClass must run first or _List is not yet set.
            If String.IsNullOrEmpty(strFullName) Then
                oSch.Name = Me._List.FullName
            Else
                oSch.Name = strFullName
            End If
            If String.IsNullOrEmpty(strItemCaption) Then
                oSch.ItemCaption = "Order Detail Meeting Attendance View"
            Else
                oSch.ItemCaption = strItemCaption
            End If
            ' Points the schema at a database view rather than a table, matching the read-only
            ' naming of the view this list maps.
            oSch.TableName = "ORDER_DETAIL_MTG_ATTENDANCE_VW"
            oSch.UsePrimarySearchGroup = True
            oSch.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' The same few variables are reused for many properties, but each block starts with
            ' New, so every oSch.Add receives a separate property object. Without the New, later
            ' settings would overwrite objects already added.
            Dim ovbp As BooleanValuePropertyInfo = Nothing
            Dim ovsp As StringValuePropertyInfo = Nothing
            Dim ovdp As DateValuePropertyInfo = Nothing

            ovbp = New BooleanValuePropertyInfo
            With ovbp
                .Name = "AttendanceFlag"
                .ColumnName = "ATTENDANCE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Attendance Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            ' DefaultValue is set after the With block on the same object, giving the flag False
            ' until a value is loaded.
            ovbp.DefaultValue = False
            oSch.Add(ovbp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "Balancedue"
                .ColumnName = "BalanceDue"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Balance Due"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' String columns typed as varchar here allow lengths from 0 to 8000.
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "CourseCode"
                .ColumnName = "COURSE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "CourseCode"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "Employer"
                .ColumnName = "Employer"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Employer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "Employerid"
                .ColumnName = "EmployerID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Employer ID"
                .IsValueType = True
                ' Employerid is the eighth key part and is used as such by Fill, but unlike the
                ' other key properties it is not marked IsRequired.
                .KeyPosition = 8
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovdp = New DateValuePropertyInfo
            With ovdp
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "EndDate"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovdp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ExamCode"
                .ColumnName = "EXAM_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "ExamCode"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ExamID"
                .ColumnName = "EXAM_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "ExamID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "FirstName"
                .ColumnName = "FIRST_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "First Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "GradeCode"
                .ColumnName = "GRADE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Grade Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "LastFirstName"
                .ColumnName = "LAST_FIRST_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Last First Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 80
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "LastName"
                .ColumnName = "LAST_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Last Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LAST_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 60
            End With
            oSch.Add(ovsp)


            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "LocationName"
                .ColumnName = "LOCATION_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "LocationName"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovsp)

            ovdp = New DateValuePropertyInfo
            With ovdp
                .Name = "MtgEndDate"
                .ColumnName = "MTG_END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Meeting End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovdp)

            ovdp = New DateValuePropertyInfo
            With ovdp
                .Name = "MtgStartDate"
                .ColumnName = "MTG_START_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Meeting Start Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovdp)

            ovdp = New DateValuePropertyInfo
            With ovdp
                .Name = "Orderdate"
                .ColumnName = "OrderDate"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovdp)


            ' Declared at the point of use because this is the only decimal-valued property in the
            ' schema.
            Dim ovmp As DecimalValuePropertyInfo = Nothing
            ovmp = New DecimalValuePropertyInfo
            With ovmp
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                ' Each property marked IsRequired here also has a KeyPosition, from 1 to 7, with
                ' the order number at position 4 and the line number at position 5.
                .IsRequired = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' Line numbers are limited to -999 through 999; for example, 1000 falls outside
                ' MaxValue.
                .MinValue = CDec(-999)
                .MaxValue = CDec(999)
            End With
            oSch.Add(ovmp)


            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 10
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "Ordernumber_lineno"
                ' The column name contains a slash and is used exactly as written, so it has to
                ' match the view's column name character for character.
                .ColumnName = "OrderNumber/LineNo"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number/Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                ' ParentProduct, ProductCode and ProductTypeCode are required but have no
                ' KeyPosition, so they are not part of the key that Fill filters on.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "Parentshortname"
                .ColumnName = "ParentShortName"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parentshortname"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            oSch.Add(ovsp)

            Dim ovlp As LongValuePropertyInfo = Nothing
            ovlp = New LongValuePropertyInfo
            With ovlp
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The product id range is twelve digits either way: from -999999999999 to
                ' 999999999999.
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            oSch.Add(ovlp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "Productshortname"
                .ColumnName = "ProductShortName"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Productshortname"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ProductTypeCode"
                .ColumnName = "PRODUCT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Type Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ProgramID"
                .ColumnName = "PROGRAM_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "ProgramID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ProgramTitle"
                .ColumnName = "PROGRAM_TITLE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "ProgramTitle"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "RateCode"
                .ColumnName = "RATE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Rate Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "RateStructure"
                .ColumnName = "RATE_STRUCTURE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Rate Structure"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "Registrantid"
                .ColumnName = "RegistrantID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Registrant ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8000
            End With
            oSch.Add(ovsp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "ShipMasterCustomerId"
                .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 6
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' Unlike the other fixed limits, this maximum length is read while the schema is
                ' built, from the cached application parameter CUSTOMER_ID_LENGTH under CUS, using
                ' a new BusinessContext. A change to that parameter alters the limit for schemas
                ' built afterwards.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            oSch.Add(ovsp)

            Dim ovip As IntegerValuePropertyInfo = Nothing
            ovip = New IntegerValuePropertyInfo
            With ovip
                .Name = "ShipSubCustomerId"
                .ColumnName = "SHIP_SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 7
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The sub customer id is the seventh key part and ranges from -999 to 999.
                .MinValue = -999
                .MaxValue = 999
            End With
            oSch.Add(ovip)

            ovdp = New DateValuePropertyInfo
            With ovdp
                .Name = "StartDate"
                .ColumnName = "START_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "StartDate"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovdp)

            ovsp = New StringValuePropertyInfo
            With ovsp
                .Name = "TestCode"
                .ColumnName = "TEST_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "TestCode"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            oSch.Add(ovsp)

            ovbp = New BooleanValuePropertyInfo
            With ovbp
                .Name = "TranscriptCreatedFlag"
                .ColumnName = "TRANSCRIPT_CREATED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Transcript Created Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            ' Like AttendanceFlag, this flag defaults to False.
            ovbp.DefaultValue = False
            oSch.Add(ovbp)

            ' The schema is registered only after all its properties are added, so Schemas never
            ' holds a partly built schema from this method.
            Me.Schemas.Add(oSch)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the property descriptors of the item type for data binding, without needing an
        ''' instance of this list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim iType As Type = GetType(OrderDetailMeetingAttendanceView)
            Dim t As Type = [Global].App.GetAPITypeForInterface(iType)
            ' FlattenHierarchy lets a public shared PropertyDescriptors method declared on a base
            ' class of the resolved type be found as well.
            Dim propInfo As MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' When the resolved item type has no such method, descriptors come from
            ' TypeDescriptor.GetProperties for that type.
            If (propInfo Is Nothing) Then Return TypeDescriptor.GetProperties(t)
            ' The method is shared, so it is invoked with no target and no arguments, and its
            ' result is cast to PropertyDescriptorCollection.
            Return CType(propInfo.invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function
    End Class
End Namespace
