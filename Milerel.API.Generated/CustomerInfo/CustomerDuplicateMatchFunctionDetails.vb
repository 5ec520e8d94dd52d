' Holds a typed, data-bindable collection of customer duplicate-match function detail records and
' describes how each record maps to the CUS_DUP_MATCH_FUNCTION_DTL table. InitializeClass records
' the list and item types and resolves their concrete API types. InitializeSchema reads _List from
' that step and builds the column map, where MatchFunction and MatchSeq form the two key
' positions. Fill loads rows by those two keys through the inherited filter. Find, FindAll and the
' indexer read through Expand or the base list.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports System.ComponentModel
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Enumerations
Namespace CustomerInfo
''' <summary>
''' Serializable pairs with the SerializationInfo constructor below. Bindable and ListBindable are
''' System.ComponentModel hints that mark the class and its list for data-binding designers.
''' </summary>
<Serializable(), _
Description("CustomerDuplicateMatchFunctionDetails"), _
Bindable(True), _
ListBindable(True)>   _
Public Class CustomerDuplicateMatchFunctionDetails
    Inherits BusinessObjectCollection


#Region " Class Constructors "
    ''' <summary>
    ''' A single shared logger serves every instance. Each public method logs a debug message on
    ''' entry.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' This is the deserialization constructor. The base class restores the state from the
    ''' serialization info.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the type metadata that the rest of the class relies on. InitializeSchema reads _List,
    ''' so this must have run before the schema is built.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Name is replaced only when it is empty, so a name already set, for example through the
        ' (Name, ParentObject) constructor, is kept.
        If Me.Name.Length = 0 Then Me.Name = "CustomerDuplicateMatchFunctionDetails"
        Me.MilerelNamespace = NamespaceEnum.CustomerInfo    'Initialize namespace
        _List = GetType(CustomerDuplicateMatchFunctionDetails)
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
        ' concrete API types the application maps those types to.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CustomerDuplicateMatchFunctionDetail)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region
#Region " Properties "

    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerDuplicateMatchFunctionDetail
        Get
            ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, an index of
            ' 3 or -1 yields Nothing, and an index from 0 to 2 is cast to the item type.
            If nIndex >= 0 And nIndex < MyBase.Count Then Return CType(MyBase.Item(nIndex), CustomerDuplicateMatchFunctionDetail) Else Return Nothing
        End Get
    End Property

#End Region
#Region " List Methods "
    'This default Find/FindAll is here so that it works well with databinding. That does not work with generic types such as the shared Find(Of T)
    Public Function Find(ByVal Match As System.Predicate(Of CustomerDuplicateMatchFunctionDetail)) As CustomerDuplicateMatchFunctionDetail
        ' Runs the predicate over the result of Expand() rather than over the list directly. It
        ' returns the first match in enumeration order, or Nothing when nothing matches.
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerDuplicateMatchFunctionDetail))")

        ' A null predicate is rejected before any expansion or enumeration happens.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return (From c As CustomerDuplicateMatchFunctionDetail In Me.Expand()
                Where Match(c)).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Uses the same expansion and null check as Find, but collects every match into a new List.
    ''' That list is empty when nothing matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As System.Predicate(Of CustomerDuplicateMatchFunctionDetail)) As List(Of CustomerDuplicateMatchFunctionDetail)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDuplicateMatchFunctionDetail))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return (From c As CustomerDuplicateMatchFunctionDetail In Me.Expand()
                Where Match(c)).ToList()
    End Function
    ''' <summary>
    ''' Shadows the base Expand so callers get this collection type instead of the base type. The
    ''' base result is cast with CType, which throws if the base returns some other type.
    ''' </summary>
    Public Shadows Function Expand() As CustomerDuplicateMatchFunctionDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        Expand = CType(MyBase.Expand, CustomerDuplicateMatchFunctionDetails)
    End Function
    Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerDuplicateMatchFunctionDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Expand = CType(MyBase.Expand(newFilter), CustomerDuplicateMatchFunctionDetails)
    End Function
    ''' <summary>
    ''' Passes the filter and the append flag to the base unchanged and casts the result in the same
    ''' way.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerDuplicateMatchFunctionDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Expand = CType(MyBase.Expand(newFilter, append), CustomerDuplicateMatchFunctionDetails)
    End Function
    ''' <summary>
    ''' Loads the rows whose composite key matches both values. MatchFunction is key position 1 and
    ''' MatchSeq is key position 2 in the schema.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MatchFunction As String, ByVal MatchSeq As Integer)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MatchFunction As String,ByVal MatchSeq As Integer)")

        ' Reset clears earlier criteria, so calling Fill again replaces the previous keys instead
        ' of adding to them.
        MyBase.Filter.Reset()
        MyBase.Filter.Add("MatchFunction", MatchFunction)
        ' The filter takes strings, so a MatchSeq of 5 is stored as "5".
        MyBase.Filter.Add("MatchSeq", CType(MatchSeq, String))
        ' Visual Basic is case-insensitive, so this calls the parameterless Fill overload, which
        ' runs the query built from the filter above.
        fill()
    End Sub
    ''' <summary>
    ''' Appends the given item through the List(Of BusinessObject) Add instead of the base Add, then
    ''' returns its index. If the list held 4 items before the call, the result is 4.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As CustomerDuplicateMatchFunctionDetail) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDuplicateMatchFunctionDetail)")

        CType(Me, List(Of BusinessObject)).Add(Item)
        Add = MyBase.Count - 1
    End Function
    ''' <summary>
    ''' Lets the base create and append a new item, then casts it to the detail type for the caller.
    ''' </summary>
    Public Overridable Shadows Function Add() As CustomerDuplicateMatchFunctionDetail
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        Add = CType(MyBase.Add, CustomerDuplicateMatchFunctionDetail)
    End Function
    Public Overridable Sub Remove(ByVal Item As CustomerDuplicateMatchFunctionDetail)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDuplicateMatchFunctionDetail)")

        MyBase.Remove(Item)
    End Sub


#End Region
#Region "Initialization and Methods returning Property Info"

    ''' <summary>
    ''' Both arguments are optional. When either one is empty, the schema falls back to
    ''' _List.FullName for the name or to the fixed caption for the item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim _schema As Schema = New Schema()
        'Initialize the schema object
        If Not String.IsNullOrEmpty(strFullName) Then
            _schema.Name = strFullName
        Else
            _schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            _schema.ItemCaption = strItemCaption
        Else
            _schema.ItemCaption = "Customer Duplicate Match Function Detail"
        End If
        _schema.TableName = "CUS_DUP_MATCH_FUNCTION_DTL"
        ' UsePrimarySearchGroup and DatabaseObjectType are stored on the schema for the base
        ' framework to use.
        _schema.UsePrimarySearchGroup = True
        _schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        'Initialize each property.

        Dim _propMatchSeq as New IntegerValuePropertyInfo()
        With _propMatchSeq
            .Name = "MatchSeq"
            .ColumnName = "MATCH_SEQ"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Matching Order"
            .IsValueType = True
            .IsRequired = True
            ' MatchSeq is the second part of the composite key and is limited to the range -999 to
            ' 999.
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        _schema.Add(_propMatchSeq)
        Dim _propTableName as New StringValuePropertyInfo()
        With _propTableName
            .Name = "TableName"
            .ColumnName = "TABLE_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Table Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' TableName is a required string column of at most 30 characters.
            .TypeRef = "TABLE_VIEW_NAME"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30
        End With
        _schema.Add(_propTableName)
        Dim _propAddedBy as New StringValuePropertyInfo()
        With _propAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        _schema.Add(_propAddedBy)
        ' Unlike AddedBy, the AddedOn date is not marked as required.
        Dim _propAddedOn as New DateValuePropertyInfo()
        With _propAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        _schema.Add(_propAddedOn)
        ' ChangedBy and ChangedOn are optional audit columns. Only AddedBy among the audit fields
        ' is marked as required.
        Dim _propChangedBy as New StringValuePropertyInfo()
        With _propChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        _schema.Add(_propChangedBy)
        Dim _propChangedOn as New DateValuePropertyInfo()
        With _propChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        _schema.Add(_propChangedOn)
        Dim _propConcurrencyId as New LongValuePropertyInfo()
        With _propConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            ' The concurrency value ranges from 0 up to a twelve-digit maximum, and it is stored
            ' as a Long because that exceeds the Integer range.
            .MaxValue = 999999999999
        End With
        _schema.Add(_propConcurrencyId)
        ' MatchLength is a Decimal column limited to the range -99999 to 99999.
        Dim _propMatchLength as New DecimalValuePropertyInfo()
        With _propMatchLength
            .Name = "MatchLength"
            .ColumnName = "MATCH_LENGTH"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Matching Length"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -99999
            .MaxValue = 99999
        End With
        _schema.Add(_propMatchLength)
        ' MatchFunction is the first key position. Its value is a code tied to the
        ' MatchFunctionLookup lookup rather than a free value.
        Dim _propMatchFunction as New CodePropertyInfo()
        With _propMatchFunction
            .LookupType = LookupEnums.LookupConfigType.Code
            .LookupName = "MatchFunctionLookup"
            .Name = "MatchFunction"
            .ColumnName = "MATCH_FUNCTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Match Function"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        _schema.Add(_propMatchFunction)
        ' ColumnName is a required code tied to the ColumnNameListLookup lookup. It is not part of
        ' the key.
        Dim _propColumnName as New CodePropertyInfo()
        With _propColumnName
            .LookupType = LookupEnums.LookupConfigType.Code
            .LookupName = "ColumnNameListLookup"
            .Name = "ColumnName"
            .ColumnName = "COLUMN_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Column Name"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "TABLE_VIEW_NAME"
            .AccessModifier = AccessModifiers.Public
        End With
        _schema.Add(_propColumnName)
        ' Application gets no ColumnName, Caption or TypeRef, unlike every other property in this
        ' schema.
        Dim _propApplication as New StringValuePropertyInfo()
        With _propApplication
            .Name = "Application"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        _schema.Add(_propApplication)

        ' The schema is registered on the collection only after all properties have been added to
        ' it.
        Me.Schemas.Add(_schema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Resolves the concrete item type first. If that type exposes a public static
    ''' PropertyDescriptors method, including one inherited thanks to FlattenHierarchy, the call is
    ''' delegated to it with no arguments. Otherwise the descriptors are read by reflection through
    ''' TypeDescriptor.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerDuplicateMatchFunctionDetail))
        Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region
End Class
End Namespace
