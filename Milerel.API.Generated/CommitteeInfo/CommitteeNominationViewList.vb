' Describes a bindable, serializable list of committee nomination view records and the database
' view behind it. InitializeClass records the list and item types, and InitializeSchema builds one
' Schema that maps each item property to a column of COM_NOMINATION_VW, along with its type,
' caption, length or range and any code lookup. Typed wrappers over the base collection (Item,
' Add, Remove, the Expand overloads) cast results to CommitteeNominationView or
' CommitteeNominationViewList so callers never cast. Find and FindAll apply a predicate to the
' list that Expand returns, and Fill(Long) replaces the shared base Filter with a single
' nomination ID before loading. The shared PropertyDescriptors function gives data binding the
' item's properties without needing a list instance.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace CommitteeInfo

''' <summary>
''' Serializable pairs with the SerializationInfo constructor below, and the Bindable and
''' ListBindable attributes let designers and grids treat this collection as a bindable list source.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("CommitteeNominationViewList")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class CommitteeNominationViewList
	Inherits BusinessObjectCollection
    ''' <summary>
    ''' One logger is shared by every instance because it is Shared ReadOnly, and it is set once
    ''' when the class is first used; each method writes Debug messages to it, most of them with the
    ''' instance's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' The parameterless constructor leaves all setup to the base class, as the other constructors
    ''' do; none of them does anything beyond forwarding its arguments.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Forwards the user, organization and organization unit identifiers unchanged to the base
    ''' collection.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Forwards a name and a parent business object, so this list can be created as a named child
    ''' of another object.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor required by the Serializable attribute, so a serialized list can
    ''' be rebuilt; all state restoration happens in the base class.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                      ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Records the class-level metadata the base collection works from: a default name, the
    ''' namespace enum, and the list and item types.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name passed to a constructor is kept, and only an empty one is replaced by the class
        ' name.
        If Name.Length = 0 Then Name = "CommitteeNominationViewList"
        MilerelNamespace = NamespaceEnum.CommitteeInfo
        _List = GetType(CommitteeNominationViewList)
        ' Both the declared type and the type that [Global].App.GetAPITypeForInterface returns for
        ' it are stored, so the type used at run time can differ from the one named here; the item
        ' type on the next lines is resolved the same way.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CommitteeNominationView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows the base indexer so callers get a typed CommitteeNominationView without a cast; it
    ''' is read-only, so items are changed only through Add and Remove.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CommitteeNominationView
        Get
            ' An index outside 0 to Count - 1 returns Nothing instead of throwing: with 3 items,
            ' indexes 0, 1 and 2 return items, while 3 or -1 return Nothing, so callers must check
            ' for Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return DirectCast(MyBase.Item(nIndex), CommitteeNominationView)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first item in the expanded list for which Match returns True, or Nothing if none
    ''' does; a Nothing predicate is rejected at once with ArgumentNullException before any
    ''' expansion happens.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of CommitteeNominationView)) As CommitteeNominationView
        Me._logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CommitteeNominationView))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' The search runs over the list that Expand returns, not over Me directly, so the items
        ' tested are whatever that call yields.
        Dim bufferList As CommitteeNominationViewList = Me.Expand()
        ' Each element is cast to CommitteeNominationView before Match sees it, and FirstOrDefault
        ' stops at the first match, so the predicate is not called for later items once one
        ' passes.
        Return bufferList.Select(Function(obj) DirectCast(obj, CommitteeNominationView)).Where(Function(x) Match.Invoke(x)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Same argument check and expansion as Find, but it collects every item that passes Match
    ''' instead of stopping at the first.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of CommitteeNominationView)) As List(Of CommitteeNominationView)
        Me._logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeNominationView))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Dim bufferList As CommitteeNominationViewList = Me.Expand()
        ' ToList builds a new List each call, so adding to or removing from the result does not
        ' change this collection; when nothing matches the result is an empty list, never Nothing.
        Return bufferList.Select(Function(obj) DirectCast(obj, CommitteeNominationView)).Where(Function(x) Match.Invoke(x)).ToList()
    End Function

    ''' <summary>
    ''' Shadows the base Expand only to return the typed list; the work is done by MyBase.Expand,
    ''' and DirectCast throws InvalidCastException if that call returns some other list type.
    ''' </summary>
    Public Shadows Function Expand() As CommitteeNominationViewList
        Me._logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand, CommitteeNominationViewList)
    End Function

    ''' <summary>
    ''' Typed pass-through for expansion with a filter; the Filter object goes to the base
    ''' unchanged.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As CommitteeNominationViewList
        Me._logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), CommitteeNominationViewList)
    End Function

    ''' <summary>
    ''' Typed pass-through that also forwards the append flag to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CommitteeNominationViewList
        Me._logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), CommitteeNominationViewList)
    End Function

    ''' <summary>
    ''' Loads the list for one nomination by replacing whatever criteria the shared base Filter held
    ''' with a single CommitteeNominationId condition and then filling.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal CommitteeNominationId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CommitteeNominationId As Long)")

        ' Reset comes first so criteria left from an earlier Fill or Expand do not combine with
        ' the new ID; without it a second call could add a second CommitteeNominationId condition.
        MyBase.Filter.Reset()
        ' The filter takes string values, so the Long is converted with CStr: an ID of 42 becomes
        ' "42".
        MyBase.Filter.Add("CommitteeNominationId", CStr(CommitteeNominationId))

        ' The parameterless Fill is called only after the filter is in place, so it runs with
        ' exactly the one ID condition set above.
        Me.Fill()
    End Sub

    ''' <summary>
    ''' Adds an existing item and returns Count - 1 taken after the base add, which is the item's
    ''' index when the base appends it at the end: with 2 items already present, Count becomes 3 and
    ''' 2 is returned.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As CommitteeNominationView) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeNominationView)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base collection create and add a new item, then returns it typed, so callers can
    ''' set its properties right away.
    ''' </summary>
    Public Overridable Shadows Function Add() As CommitteeNominationView
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add, CommitteeNominationView)
    End Function

    ''' <summary>
    ''' Typed wrapper that passes the item straight to the base Remove; it adds only the Debug log
    ''' entry.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As CommitteeNominationView)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeNominationView)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the schema that maps every CommitteeNominationView property to a column of the
    ''' COM_NOMINATION_VW view and registers it on this list; both arguments are optional, and an
    ''' empty string in either means the default is used.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim oSchema As Schema
        Dim oStringProp As StringValuePropertyInfo
        Dim oDateProp As DateValuePropertyInfo
        Dim oLongProp As LongValuePropertyInfo
        Dim oINT32Prop As IntegerValuePropertyInfo
        Dim oCodeProp As CodePropertyInfo

        ' A fresh Schema is built on every call and added to Me.Schemas at the end, so each call
        ' adds one more entry.
        oSchema = New Schema
        ' If the full name of this business object is provided, 
        ' use it. If not, then use the List property provided
        If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
        Else
            ' Without a caller-supplied full name, the schema is named after the full name of the
            ' list type stored by InitializeClass, so InitializeClass must run before this method.
            oSchema.Name = _List.FullName
        End If


        ' If an item caption was provided, use it. If not, 
        ' then use the default caption
        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
        Else
            oSchema.ItemCaption = "Committee Nomination List View"
        End If

        ' The table name points at a view, and DatabaseObjectType on the next lines records it as
        ' DBVIEW; UsePrimarySearchGroup is switched on for this schema.
        oSchema.TableName = "COM_NOMINATION_VW"
        oSchema.UsePrimarySearchGroup = True
        oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.DBVIEW
        'AppointedDate property definition
        oDateProp = New DateValuePropertyInfo
        With oDateProp
            .Name = "AppointedDate"
            .ColumnName = "APPOINTED_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Appointed on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oDateProp)
        'Comments property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' Comments uses the COMMENTS_LONG type reference and allows at most 2000 characters,
            ' unlike the 8000-character varchar name columns.
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 2000
        End With
        oSchema.Add(oStringProp)
        'CommitteeLabelName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "CommitteeLabelName"
            .ColumnName = "COMMITTEE_LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            ' The label and last-first name columns allow zero to 8000 characters, so an empty
            ' string is within range.
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'CommitteeLastFirstName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "CommitteeLastFirstName"
            .ColumnName = "COMMITTEE_LAST_FIRST_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee Last First Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'CommitteeMasterCustomer property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "CommitteeMasterCustomer"
            .ColumnName = "COMMITTEE_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee"
            .IsValueType = True
            ' The committee customer ID is flagged required, and IsReadOnly.OnUpdate marks it
            ' read-only for updates while leaving it writable on insert.
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            ' MaxLength is read from the cached application parameter CUSTOMER_ID_LENGTH in the
            ' CUS group through a new BusinessContext on each schema build; Option Strict Off lets
            ' ParameterValue be converted to the length without an explicit cast, and the other
            ' customer ID columns read the same parameter the same way.
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        oSchema.Add(oStringProp)
        'CommitteeNominationId property definition
        oLongProp = New LongValuePropertyInfo
        With oLongProp
            .Name = "CommitteeNominationId"
            .ColumnName = "COM_NOMINATION_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Nomination ID"
            ' The nomination ID is the key: auto-numbered, required, and read-only on both insert
            ' and update, so callers never set it themselves.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnInsert = True
            .IsReadOnly.OnUpdate = True
            ' KeyPosition 1 makes this the first and only key column of the schema, since no other
            ' property sets a key position.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            ' The range runs from 0 to the largest 12-digit number, which still fits easily in a
            ' Long.
            .MaxValue = 999999999999
        End With
        oSchema.Add(oLongProp)
        'CommitteeSubCustomer property definition
        oINT32Prop = New IntegerValuePropertyInfo
        With oINT32Prop
            .Name = "CommitteeSubCustomer"
            .ColumnName = "COMMITTEE_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            ' Sub-customer numbers are limited to 0 through 999, and the same range is set for
            ' each SUB_SEQUENCE column in this schema.
            .MinValue = 0
            .MaxValue = 999
        End With
        oSchema.Add(oINT32Prop)
        'Field1 property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "Field1"
            .ColumnName = "FIELD1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Field1"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oStringProp)
        'Field2 property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "Field2"
            .ColumnName = "FIELD2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Field2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oStringProp)
        'Field3 property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "Field3"
            .ColumnName = "FIELD3"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Field3"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oStringProp)
        'FilterDate property definition
        oDateProp = New DateValuePropertyInfo
        With oDateProp
            .Name = "FilterDate"
            .ColumnName = "FILTER_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Filter Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oDateProp)
        'MemberLabelName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "MemberLabelName"
            .ColumnName = "MEMBER_LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Member Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'MemberLastFirstName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "MemberLastFirstName"
            .ColumnName = "MEMBER_LAST_FIRST_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Member Last First Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'MemberMasterCustomer property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "MemberMasterCustomer"
            .ColumnName = "MEMBER_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Member ID"
            .IsValueType = True
            ' The member customer ID and its sub number are both flagged required, but unlike the
            ' committee pair they are not marked read-only on update.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        oSchema.Add(oStringProp)
        'MemberSearchName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "MemberSearchName"
            .ColumnName = "MEMBER_SEARCH_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Member Search Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oStringProp)
        'MemberSubCustomer property definition
        oINT32Prop = New IntegerValuePropertyInfo
        With oINT32Prop
            .Name = "MemberSubCustomer"
            .ColumnName = "MEMBER_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        oSchema.Add(oINT32Prop)
        'NominatedByLabelName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "NominatedByLabelName"
            .ColumnName = "NOMINATED_BY_LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Nominated By Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'NominatedByLastFirstName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "NominatedByLastFirstName"
            .ColumnName = "NOMINATED_BY_LAST_FIRST_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Nominated By Last First Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'NominatedByMasterCustomer property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "NominatedByMasterCustomer"
            .ColumnName = "NOMINATED_BY_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Nominated by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            ' The nominated-by customer ID takes its length from the same cached parameter, but
            ' neither it nor its sub number is flagged required, so a nomination can lack a
            ' nominator; the representing and suggested-by pairs follow the same pattern.
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        oSchema.Add(oStringProp)
        'NominatedBySubCustomer property definition
        oINT32Prop = New IntegerValuePropertyInfo
        With oINT32Prop
            .Name = "NominatedBySubCustomer"
            .ColumnName = "NOMINATED_BY_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        oSchema.Add(oINT32Prop)
        'NominatedDate property definition
        oDateProp = New DateValuePropertyInfo
        With oDateProp
            .Name = "NominatedDate"
            .ColumnName = "NOMINATED_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Nominated on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oDateProp)
        'NominationCodeDescription property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "NominationCodeDescription"
            .ColumnName = "NOMINATION_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Nomination"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oStringProp)
        'PositionCodeDescription property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "PositionCodeDescription"
            .ColumnName = "POSITION_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Position"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oStringProp)
        'RepresentingLabelName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "RepresentingLabelName"
            .ColumnName = "REPRESENTING_LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Representing Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'RepresentingLastFirstName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "RepresentingLastFirstName"
            .ColumnName = "REPRESENTING_LAST_FIRST_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Representing Last First Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'RepresentingMasterCustomer property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "RepresentingMasterCustomer"
            .ColumnName = "REPRESENTING_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Representing"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        oSchema.Add(oStringProp)
        'RepresentingSubCustomer property definition
        oINT32Prop = New IntegerValuePropertyInfo
        With oINT32Prop
            .Name = "RepresentingSubCustomer"
            .ColumnName = "REPRESENTING_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        oSchema.Add(oINT32Prop)
        'SuggestedByLabelName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "SuggestedByLabelName"
            .ColumnName = "SUGGESTED_BY_LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Suggested By Label Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'SuggestedByLastFirstName property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "SuggestedByLastFirstName"
            .ColumnName = "SUGGESTED_BY_LAST_FIRST_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Suggested By Last First Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oStringProp)
        'SuggestedByMasterCustomer property definition
        oStringProp = New StringValuePropertyInfo
        With oStringProp
            .Name = "SuggestedByMasterCustomer"
            .ColumnName = "SUGGESTED_BY_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Suggested by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
        End With
        oSchema.Add(oStringProp)
        'SuggestedBySubCustomer property definition
        oINT32Prop = New IntegerValuePropertyInfo
        With oINT32Prop
            .Name = "SuggestedBySubCustomer"
            .ColumnName = "SUGGESTED_BY_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        oSchema.Add(oINT32Prop)
        'SuggestedDate property definition
        oDateProp = New DateValuePropertyInfo
        With oDateProp
            .Name = "SuggestedDate"
            .ColumnName = "SUGGESTED_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Suggested on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oDateProp)
        'TermBeginDate property definition
        oDateProp = New DateValuePropertyInfo
        With oDateProp
            .Name = "TermBeginDate"
            .ColumnName = "TERM_BEGIN_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Term Begin"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oDateProp)
        'TermEndDate property definition
        oDateProp = New DateValuePropertyInfo
        With oDateProp
            .Name = "TermEndDate"
            .ColumnName = "TERM_END_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Term End"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oDateProp)
        'NominationCode property definition
        oCodeProp = New CodePropertyInfo
        ' NominationCode uses the cached AppCodeLookup with no parameters and is flagged required.
        oCodeProp.LookupType = LookupEnums.LookupConfigType.Cache
        oCodeProp.LookupName = "AppCodeLookup"
        With oCodeProp
            .Name = "NominationCode"
            .ColumnName = "NOMINATION_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Nomination"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oCodeProp)
        'PositionCode property definition
        oCodeProp = New CodePropertyInfo
        oCodeProp.LookupType = LookupEnums.LookupConfigType.Cache
        oCodeProp.LookupName = "AppCodeLookup"
        With oCodeProp
            .Name = "PositionCode"
            .ColumnName = "POSITION_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Position"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' The two parameters limit the PositionCode lookup to the COM subsystem and the
            ' POSITION code type, unlike NominationCode, which passes none.
            .Parameters.Add(New CodeParameter("Subsystem", "COM", False))
            .Parameters.Add(New CodeParameter("Type", "POSITION", False))
        End With
        oSchema.Add(oCodeProp)
        'PositionSubCode property definition
        oCodeProp = New CodePropertyInfo
        oCodeProp.LookupType = LookupEnums.LookupConfigType.Cache
        ' The sub-position uses a separate subcode lookup, is not flagged required, and has no
        ' lookup parameters of its own here.
        oCodeProp.LookupName = "AppSubcodeLookup"
        With oCodeProp
            .Name = "PositionSubCode"
            .ColumnName = "POSITION_SUBCODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Sub-Position"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        oSchema.Add(oCodeProp)

        ' The finished schema is registered only here, after all the properties have been added to
        ' it.
        Me.Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared, so data binding can get the item's property descriptors without creating a list; it
    ''' prefers a public static PropertyDescriptors method on the item type and falls back to the
    ''' standard type descriptor.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The item type is resolved through [Global].App.GetAPITypeForInterface, the same mapping
        ' InitializeClass uses, so descriptors come from the type actually created at run time.
        Dim objectType As Type = [Global].App.GetAPITypeForInterface(GetType(CommitteeNominationView))
        ' FlattenHierarchy together with Static and Public finds a public static
        ' PropertyDescriptors method declared on a base class as well; if the type has more than
        ' one such public static overload, GetMethod throws AmbiguousMatchException.
        Dim methodInfo As System.Reflection.MethodInfo = objectType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

        ' When no such method exists, the standard TypeDescriptor.GetProperties on the resolved
        ' type supplies the descriptors.
        If methodInfo Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(objectType)
        Else
            ' Invoke is passed no target and no arguments, so the method found must be static and
            ' take no parameters; its result is cast directly, and a return of another type raises
            ' InvalidCastException.
            Return DirectCast(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If

    End Function

End Class
End Namespace
