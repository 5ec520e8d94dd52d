' Provides a typed, bindable collection of TranscriptExam business objects stored in the TRN_EXAM
' table, layered over BusinessObjectCollection. InitializeClass records the collection and item
' types and resolves each to its concrete API type through [Global].App.GetAPITypeForInterface.
' InitializeSchema then describes every column, including the three-part key of organization,
' organization unit and exam code. Fill loads rows by putting those three key values into the
' shared Filter before calling the base Fill. Find, FindAll and the Expand, Add and Remove
' overloads forward to base members and cast between BusinessObject and the exam types, so callers
' need no casts of their own.
#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports Milerel.API.Core
Imports Milerel.Common
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports TIMSS.Enumerations

#End Region

Namespace TranscriptInfo

''' <summary>
''' The binding attributes let designers and data-bound controls treat the collection as a list
''' source, and Serializable lets it pass through the SerializationInfo constructor below.
''' </summary>
<Serializable()> _
<DescriptionAttribute("TranscriptExams")> _
<Bindable(True)> _
<ComponentModel.ListBindable(True)> _
Public Class TranscriptExams
    Inherits BusinessObjectCollection

#Region " Private Class Data "
    ''' <summary>
    ''' One logger is shared by every instance; each member writes Debug entries through it, mostly
    ''' tagged with BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit straight to the base, which decides how
    ''' they are used.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' A name given here is kept by InitializeClass, which only falls back to "TranscriptExams"
    ''' when Name is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; all state is restored by the base from the SerializationInfo.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region " Public Properties "


#End Region

#Region " Base Overrides Methods "

    ''' <summary>
    ''' Sets the identity the base collection works from: display name, namespace, and the interface
    ''' types for list and item.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Name.Length = 0 Then
            Name = "TranscriptExams"
        End If
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.TranscriptInfo
        ' _List and _Item hold the declared types; _ListType and _ItemType hold the concrete types
        ' the application maps them to, which may differ from the declared ones.
        _List = GetType(TranscriptExams)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(TranscriptExam)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing: with Count = 3, indexes 0 to 2
    ''' return items, while -1 and 3 both return Nothing.
    ''' </summary>
    Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As TranscriptExam
        Get
            If (nIndex >= 0 And nIndex < Count) Then
                Return DirectCast(MyBase.Item(nIndex), TranscriptExam)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The predicate runs over the collection returned by Expand, not directly over this instance,
    ''' and the first match or Nothing is returned. A null predicate throws before Expand is called,
    ''' and any item that is not a TranscriptExam makes the DirectCast throw InvalidCastException.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of TranscriptExam)) As TranscriptExam
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of TranscriptExam))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return Expand.Select(Of TranscriptExam)(Function(obj As BusinessObject) DirectCast(obj, TranscriptExam)).Where(Function(obj As TranscriptExam) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Works like Find but collects every match into a new List, which is empty rather than Nothing
    ''' when nothing matches.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of TranscriptExam)) As List(Of TranscriptExam)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of TranscriptExam))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return Expand.Select(Of TranscriptExam)(Function(obj As BusinessObject) DirectCast(obj, TranscriptExam)).Where(Function(obj As TranscriptExam) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload only narrows the base result to TranscriptExams; if the base returned
    ''' another collection type, DirectCast would throw.
    ''' </summary>
    Public Overloads Function Expand() As TranscriptExams
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), TranscriptExams)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As TranscriptExams
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), TranscriptExams)
    End Function

    ''' <summary>
    ''' The append flag is passed through unchanged; its effect on the existing items is decided by
    ''' the base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As TranscriptExams
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), TranscriptExams)
    End Function

    ''' <summary>
    ''' Loads rows whose three key columns equal the given values.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal ExamCode As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ExamCode As String)")
        ' Reset must come first; otherwise criteria from an earlier Fill or filter would remain
        ' and narrow this query as well.
        Filter.Reset()
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("ExamCode", ExamCode)
        ' The parameterless base Fill reads the criteria just placed in Filter, so these three Add
        ' calls must come before it.
        Fill()
    End Sub

    ''' <summary>
    ''' The returned index is computed as Count - 1 after the add, which matches the new item's
    ''' position only when the base appends at the end; with 4 items before the call, it returns 4.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As TranscriptExam) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As TranscriptInfo.TranscriptExam)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' The base creates and adds a new item, and the cast assumes it is built from the
    ''' TranscriptExam item type set up in InitializeClass.
    ''' </summary>
    Public Overridable Overloads Function Add() As TranscriptExam
        _logger.Debug(BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), TranscriptExam)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As TranscriptExam)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As TranscriptInfo.TranscriptExam)")
        ' Widening the argument to BusinessObject makes this call bind to the base Remove overload
        ' rather than to this TranscriptExam overload.
        MyBase.Remove(DirectCast(Item, BusinessObject))
    End Sub

    ''' <summary>
    ''' Builds the schema for this collection and registers it. Either optional argument, if
    ''' non-empty, replaces the default name (the full name of _List) or the default caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim oSchema As Schema = New Schema()
        If String.IsNullOrEmpty(strFullName) = False Then
            oSchema.Name = strFullName
        Else
            oSchema.Name = _List.FullName
        End If
        If String.IsNullOrEmpty(strItemCaption) = False Then
            oSchema.ItemCaption = strItemCaption
        Else
            oSchema.ItemCaption = "Transcript Exam"
        End If
        ' DatabaseObjectType None is set next to the table name; the schema still names TRN_EXAM
        ' as its table.
        oSchema.TableName = "TRN_EXAM"
        oSchema.UsePrimarySearchGroup = True
        oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.None

        ' KeyPosition 1, 2 and 3 on OrganizationId, OrganizationUnitId and ExamCode form the
        ' composite key, and these are the same three columns that Fill filters on.
        Dim oOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With oOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        oSchema.Add(oOrganizationId)
        Dim oOrganizationUnitId As New StringValuePropertyInfo()
        With oOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        oSchema.Add(oOrganizationUnitId)
        ' ExamCode allows up to 24 characters and is uppercased by its capitalization rule, so
        ' values that differ only in case become the same code.
        Dim oExamCode As StringValuePropertyInfo = New StringValuePropertyInfo()
        With oExamCode
            .Name = "ExamCode"
            .ColumnName = "EXAM_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exam Code"
            .IsValueType = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        oSchema.Add(oExamCode)
        Dim oDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
        With oDescription
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exam"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        oSchema.Add(oDescription)
        ' AddedBy and ChangedBy share the USER_ID type reference, a 20-character limit and
        ' uppercase capitalization.
        Dim oAddedBy As New StringValuePropertyInfo()
        With oAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        oSchema.Add(oAddedBy)
        ' The AddedOn default is the date part of the server time, read once while this schema is
        ' built, so later rows still get that same date and not the day they are added.
        Dim oAddedOn As New DateValuePropertyInfo()
        With oAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        oSchema.Add(oAddedOn)
        Dim oChangedBy As New StringValuePropertyInfo()
        With oChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        oSchema.Add(oChangedBy)
        ' Unlike AddedOn, ChangedOn and ExpirationDate are given no default value.
        Dim oChangedOn As New DateValuePropertyInfo()
        With oChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oChangedOn)
        ' ConcurrencyId starts at 0 and is limited to 0 through 999999999999, a 12-digit ceiling.
        Dim oConcurrencyId As New LongValuePropertyInfo()
        With oConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        oSchema.Add(oConcurrencyId)
        Dim oExpirationDate As New DateValuePropertyInfo()
        With oExpirationDate
            .Name = "ExpirationDate"
            .ColumnName = "EXPIRATION_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Expiration Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oExpirationDate)
        ' ExamTypeCode is a code property whose values are looked up through AppCodeLookup, with
        ' the Subsystem "TRN" and Type "EXAM_TYPE" parameters selecting the list.
        Dim oExamTypeCode As CodePropertyInfo = New CodePropertyInfo()
        With oExamTypeCode
            .LookupType = LookupEnums.LookupConfigType.Code
            .LookupName = "AppCodeLookup"
            .Name = "ExamTypeCode"
            .ColumnName = "EXAM_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Exam Type Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
            .Parameters.Add(New CodeParameter("Type", "EXAM_TYPE", False))
        End With
        oSchema.Add(oExamTypeCode)
        ' Set up like ExamTypeCode, except that the Type parameter "EXAM_STATUS" selects the
        ' status code list.
        Dim oExamStatusCode As CodePropertyInfo = New CodePropertyInfo()
        With oExamStatusCode
            .LookupType = LookupEnums.LookupConfigType.Code
            .LookupName = "AppCodeLookup"
            .Name = "ExamStatusCode"
            .ColumnName = "EXAM_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Exam Status Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
            .Parameters.Add(New CodeParameter("Type", "EXAM_STATUS", False))
        End With
        oSchema.Add(oExamStatusCode)

        ' Adding to Schemas is the last step, after all eleven properties have been attached to
        ' oSchema.
        Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns property descriptors for the concrete item type: if that type exposes a public
    ''' static PropertyDescriptors method, found here even when it is inherited because of
    ''' FlattenHierarchy, it is invoked with no instance or arguments. Otherwise the standard
    ''' TypeDescriptor properties of the type are returned.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(TranscriptExam))
        Dim mi As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
        If mi Is Nothing Then
            Return ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            Return DirectCast(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region
End Class
End Namespace
