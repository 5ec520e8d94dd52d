' Maps the USR_Y_EFT_BANK_DRAFT_SCHEDULE table to a typed business-object collection of
' DrataTixEftBankDraftSchedule items. InitializeClass records the declared list and item types and
' the types App.GetAPITypeForInterface returns for them. InitializeSchema then registers a single
' schema of ten columns, three of which form a composite key. Fill writes those three key values
' into the base filter before loading, while Find and FindAll run a predicate over the result of
' Expand. The remaining members wrap base-class calls, cast their results to this collection's
' types, and log each call at debug level.
#Region "Namespaces"

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

#End Region

Namespace CommunityInfo
''' <summary>
''' This typed collection of DrataTixEftBankDraftSchedule items is mapped to
''' USR_Y_EFT_BANK_DRAFT_SCHEDULE.
''' </summary>
<Serializable(), Description("DrataTixEftBankDraftSchedules"), Bindable(True), ListBindable(True)>
Public Class DrataTixEftBankDraftSchedules
    Inherits BusinessObjectCollection

    #Region "Instance Variables"

    ''' <summary>
    ''' One shared logger serves every instance; it is used only for debug entry and exit tracing.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
    #End Region

    #Region "Constructors"

    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

        MyBase.New(UserId, OrgId, OrgUnitId)

    End Sub
    ''' <summary>
    ''' Gives the collection a name and a parent object, both passed on to the base class; a name
    ''' set here survives InitializeClass.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

        MyBase.New(Name, ParentObject)

    End Sub
    ''' <summary>
    ''' Deserialization constructor that goes with the Serializable attribute; the base class
    ''' restores the state held in info.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        MyBase.New(info, context)

    End Sub
    #End Region

    #Region "Initialization"
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty name is replaced, so a name passed to the constructor is kept; Name must
        ' not be Nothing here, or Length throws.
        If Me.Name.Length = 0 Then Me.Name = "DrataTixEftBankDraftSchedules"
        Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CommunityInfo
        ' _List must be set before InitializeSchema runs, because the schema name falls back to
        ' _List.FullName when no full name is given.
        _List = GetType(DrataTixEftBankDraftSchedules)
        ' _ListType and _ItemType hold whatever types App.GetAPITypeForInterface returns for the
        ' declared list and item types.
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(DrataTixEftBankDraftSchedule)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    #End Region

    #Region "Properties"
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As DrataTixEftBankDraftSchedule
        Get
            ' Out-of-range indexes return Nothing instead of throwing; for example, with Count 3,
            ' indexes 0 to 2 return items and 3 returns Nothing.
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return DirectCast(MyBase.Item(nIndex), DrataTixEftBankDraftSchedule)
            Else
                Return Nothing
            End If
        End Get
    End Property
    #End Region

    #Region "Methods"
    Public Function Find(ByVal Match As Predicate(Of DrataTixEftBankDraftSchedule)) As DrataTixEftBankDraftSchedule

        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DrataTixEftBankDraftSchedule))")

        ' A null predicate is rejected before Expand is called.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' The search runs over the collection that Expand returns, not directly over the items
        ' currently held in Me.
        Dim objArray As DrataTixEftBankDraftSchedules = Me.Expand

        ' FirstOrDefault returns Nothing when no item matches. DirectCast throws if any element is
        ' not a DrataTixEftBankDraftSchedule.
        Return objArray.Select(Of DrataTixEftBankDraftSchedule)(Function(obj) DirectCast(obj, DrataTixEftBankDraftSchedule)). _
                        Where(Function(obj) Match(obj)). _
                        FirstOrDefault()

    End Function

    Public Function FindAll(ByVal Match As Predicate(Of DrataTixEftBankDraftSchedule)) As List(Of DrataTixEftBankDraftSchedule)

        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DrataTixEftBankDraftSchedule))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim objArray As DrataTixEftBankDraftSchedules = Me.Expand

        ' Matches keep collection order in a new List, which is empty rather than Nothing when no
        ' item matches.
        Return objArray.Select(Of DrataTixEftBankDraftSchedule)(Function(obj) DirectCast(obj, DrataTixEftBankDraftSchedule)). _
                        Where(Function(obj) Match(obj)). _
                        ToList()

    End Function
    Public Overloads Function Expand() As DrataTixEftBankDraftSchedules

        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        ' DirectCast throws InvalidCastException if the base Expand returns anything other than a
        ' DrataTixEftBankDraftSchedules.
        Return DirectCast(MyBase.Expand, DrataTixEftBankDraftSchedules)
    End Function
    Public Overloads Function Expand(ByVal newFilter As Filter) As DrataTixEftBankDraftSchedules

        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return DirectCast(MyBase.Expand(newFilter), DrataTixEftBankDraftSchedules)
    End Function
    ''' <summary>
    ''' The append flag is passed through to the base Expand unchanged; the result is cast exactly
    ''' as in the other overloads.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DrataTixEftBankDraftSchedules

        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return DirectCast(MyBase.Expand(newFilter, append), DrataTixEftBankDraftSchedules)
    End Function

    ''' <summary>
    ''' Loads the rows for one value of the three-part key: organization, organization unit and
    ''' draft date.
    ''' </summary>
    Public Overridable Overloads Sub Fill _
                                (ByVal OrganizationId As String, _
                                 ByVal OrganizationUnitId As String, _
                                 ByVal CmtDraftDate As Date)

        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CmtDraftDate As Date)")

        ' Resetting first stops criteria from an earlier Fill from combining with the new ones.
        MyBase.Filter.Reset()
        MyBase.Filter.Add("OrganizationId", OrganizationId)
        MyBase.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        ' CStr formats the date with the current culture and keeps the time part unless it is
        ' midnight, so the filter text depends on both.
        MyBase.Filter.Add("CmtDraftDate", CStr(CmtDraftDate))
        ' The parameterless Fill loads using the filter just built.
        Me.Fill()
    End Sub
    Public Overridable Overloads Function Add(ByVal Item As DrataTixEftBankDraftSchedule) As Integer

        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DrataTixEftBankDraftSchedule)")

        MyBase.Add(Item)
        ' The returned index assumes the base Add appends at the end; if Count is 5 after the add,
        ' the result is 4.
        Return MyBase.Count - 1

    End Function
    Public Overridable Overloads Function Add() As DrataTixEftBankDraftSchedule

        _logger.Debug(Me.BusinessContext, "Executing Add()")

        ' The base Add creates the new item itself, and the cast fails if that item is not a
        ' DrataTixEftBankDraftSchedule.
        Return DirectCast(MyBase.Add, DrataTixEftBankDraftSchedule)

    End Function
    Public Overridable Overloads Sub Remove(ByVal Item As DrataTixEftBankDraftSchedule)

        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DrataTixEftBankDraftSchedule)")

        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Empty or Nothing arguments fall back to _List.FullName and a fixed caption, so callers can
    ''' override either one alone.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema As Schema = New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Cmt Y Eft Bank Draft Schedule"
        End If

        objSchema.TableName = "USR_Y_EFT_BANK_DRAFT_SCHEDULE"
        ' UsePrimarySearchGroup and DatabaseObjectType are passed to the schema as set here and
        ' are not read again in this collection.
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.BaseTable
        Dim pi As StringValuePropertyInfo = New StringValuePropertyInfo
        With pi
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            ' Key positions 1 to 3 set the composite key order to organization, organization unit,
            ' then draft date; the other columns have no key position.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Both organization ids allow 0 to 8 characters, and their case is never changed.
            .MaxLength = 8
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange

        End With
        objSchema.Add(pi)
        Dim pi1 As StringValuePropertyInfo = New StringValuePropertyInfo
        With pi1
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange

        End With
        objSchema.Add(pi1)
        Dim pi2 As DateValuePropertyInfo = New DateValuePropertyInfo
        With pi2
            .Name = "CmtDraftDate"
            .ColumnName = "USR_DRAFT_DATE"
            .Type = GetType(Date)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Draft Date"
            .IsValueType = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' The draft and cut-off dates use the "date" type reference, while the AddedOn and
            ' ChangedOn stamps use "datetime".
            .TypeRef = "date"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

        End With
        objSchema.Add(pi2)
        Dim pi3 As DateValuePropertyInfo = New DateValuePropertyInfo
        With pi3
            ' Cut-off date is stored per row but is not part of the key or of the Fill filter.
            .Name = "CmtCutOffDate"
            .ColumnName = "USR_CUT_OFF_DATE"
            .Type = GetType(Date)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Cut Off Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "date"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

        End With
        objSchema.Add(pi3)
        Dim pi4 As StringValuePropertyInfo = New StringValuePropertyInfo
        With pi4
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The AddedBy and ChangedBy user ids allow up to 20 characters.
            .MaxLength = 20
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange

        End With
        objSchema.Add(pi4)
        Dim pi5 As DateValuePropertyInfo = New DateValuePropertyInfo
        With pi5
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            ' This default is computed once, when the schema is built, as the server date with its
            ' time removed; it does not track the time of each insert.
            .DefaultValue = App.ServerDateTime.Date
        End With
        objSchema.Add(pi5)
        Dim pi6 As StringValuePropertyInfo = New StringValuePropertyInfo
        With pi6
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange

        End With
        objSchema.Add(pi6)
        Dim pi7 As DateValuePropertyInfo = New DateValuePropertyInfo
        With pi7
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            ' ChangedOn has no default, unlike AddedOn.
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

        End With
        objSchema.Add(pi7)
        Dim pi8 As LongValuePropertyInfo = New LongValuePropertyInfo
        With pi8
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            ' ConcurrencyId is a Long bounded from 0 to 999999999999 (twelve nines) and starts at
            ' 0.
            .MaxValue = 999999999999
        End With
        objSchema.Add(pi8)
        Dim pi9 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
        With pi9
            .Name = "CmtUseWithPmtCalcFlag"
            .ColumnName = "USR_USE_WITH_PMT_CALC_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cmt Use With Pmt Calc Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            ' The flag maps to a YES_NO type reference and defaults to False.
            .DefaultValue = False

        End With
        objSchema.Add(pi9)
        ' The finished schema is registered only once, after all ten properties have been added.
        Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Resolves the item type through App.GetAPITypeForInterface, then uses that type's own public
    ''' static PropertyDescriptors method if it has one, inherited ones included through
    ''' FlattenHierarchy.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim t As Type = App.GetAPITypeForInterface(GetType(DrataTixEftBankDraftSchedule))
        Dim m As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If m Is Nothing Then
            ' Without such a method, the properties come from TypeDescriptor for the resolved
            ' type.
            Return TypeDescriptor.GetProperties(t)
        Else
            ' The method is static and takes no parameters, so it is invoked with no target and no
            ' arguments, and its result must be a PropertyDescriptorCollection.
            Return DirectCast(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
    #End Region

End Class
End Namespace
