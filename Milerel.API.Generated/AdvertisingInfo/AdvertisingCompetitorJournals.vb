' Exposes the rows of the ADV_COMPETITOR_JOURNAL table as a typed collection of
' AdvertisingCompetitorJournal items, built on BusinessObjectCollection. InitializeClass records
' the declared list and item types and the types [Global].App maps them to, and InitializeSchema
' builds the column, key, default and child-relationship metadata into Schemas. Both Find and
' FindAll search the collection returned by Expand(), and every Expand overload casts the base
' result back to this type. Fill(code) resets the filter, adds a single key condition and then
' calls the base Fill. The shared PropertyDescriptors method hands descriptor lookup to the item's
' mapped runtime type.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.Common.Core 

Namespace AdvertisingInfo
<Serializable()>
<Description("AdvertisingCompetitorJournals")>
<Bindable(True)>
<ListBindable(True)>
Public Class AdvertisingCompetitorJournals
Inherits Milerel.API.Core.BusinessObjectCollection


#Region "Class Level Variables"
    ''' <summary>
    ''' Shared across all instances, so every collection of this type writes to the same class
    ''' logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor in the standard ISerializable shape; it only forwards the info
    ''' and context to the base class.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' A name that is already set is kept, and only an empty name receives the default, so a name
    ''' passed to the Name/ParentObject constructor is not overwritten here.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Me.Name.Length = 0 Then
            Me.Name = "AdvertisingCompetitorJournals"
        End If
        Me.MilerelNamespace = NamespaceEnum.AdvertisingInfo
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
        ' types [Global].App resolves for them, which need not be the same classes.
        _List = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingCompetitorJournals)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingCompetitorJournal)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' An out-of-range index returns Nothing instead of throwing; with Count = 3, both index 3 and
    ''' index -1 return Nothing, and index 2 returns the last item.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingCompetitorJournal
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                ' CType throws InvalidCastException if the base element is not an
                ' AdvertisingCompetitorJournal.
                Return CType(MyBase.Item(nIndex), AdvertisingCompetitorJournal)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns the first item of Expand() that satisfies Match, in that sequence's order, or
    ''' Nothing when no item matches.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of AdvertisingCompetitorJournal)) As AdvertisingCompetitorJournal
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingCompetitorJournal))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        ' The query is lazy, so FirstOrDefault stops calling Match at the first hit.
        Return Expand().Select(Function(obj) CType(obj, AdvertisingCompetitorJournal)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Always returns a new list, which is empty rather than Nothing when no item matches.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of AdvertisingCompetitorJournal)) As List(Of AdvertisingCompetitorJournal)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingCompetitorJournal))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        Return Expand().Select(Function(obj) CType(obj, AdvertisingCompetitorJournal)).Where(Function(obj) Match(obj)).ToList
    End Function

    ''' <summary>
    ''' Each Expand overload casts the base result to this collection type, so a base result of any
    ''' other type makes CType throw.
    ''' </summary>
    Public Shadows Function Expand() As AdvertisingCompetitorJournals
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand, AdvertisingCompetitorJournals)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As AdvertisingCompetitorJournals
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), AdvertisingCompetitorJournals)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As AdvertisingCompetitorJournals
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), AdvertisingCompetitorJournals)
    End Function

    ''' <summary>
    ''' The order matters: Reset discards any earlier conditions so that only this key applies, and
    ''' Fill runs after the condition is in place.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal CompetitorJournalCode As String)

        _logger.Debug(BusinessContext, "Executing Fill(ByVal CompetitorJournalCode As String)")
        Me.Filter.Reset()
        Me.Filter.Add("CompetitorJournalCode", CompetitorJournalCode)
        Me.Fill()

    End Sub


    ''' <summary>
    ''' The returned index is Count - 1, read after the base add; adding to a collection of 4 items
    ''' returns 4.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As Milerel.API.Generated.AdvertisingInfo.AdvertisingCompetitorJournal) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingCompetitorJournal)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The new item is created by the base Add() and cast to the typed item before it is returned.
    ''' </summary>
    Public Overridable Shadows Function Add() As AdvertisingCompetitorJournal
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add, AdvertisingCompetitorJournal)
    End Function

    Public Overridable Sub Remove(ByVal Item As Milerel.API.Generated.AdvertisingInfo.AdvertisingCompetitorJournal)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingCompetitorJournal)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Nothing or empty arguments fall back to _List.FullName and a fixed caption, so _List must
    ''' already be set by InitializeClass before this method runs.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim sch As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()

        If Not String.IsNullOrEmpty(strFullName) Then
            sch.Name = strFullName
        Else
            sch.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            sch.ItemCaption = strItemCaption
        Else
            sch.ItemCaption = "Advertising Competitor Journal"
        End If
        sch.TableName = "ADV_COMPETITOR_JOURNAL"
        sch.UsePrimarySearchGroup = True
        sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        Dim p0 As New StringValuePropertyInfo

        With p0
            .Name = "CompetitorJournalCode"
            .ColumnName = "COMPETITOR_JOURNAL_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Competitor Journal Code"
            .IsValueType = True
            ' This is the only property in the schema that is given a KeyPosition, so the code
            ' column alone forms the key.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Codes are limited to 0 to 24 characters and are stored exactly as entered, with no
            ' case change.
            .MaxLength = 24
            .Capitalization = CapitalizationRuleEnum.NoChange

        End With
        sch.Add(p0)

        Dim p2 As New StringValuePropertyInfo

        With p2
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = CapitalizationRuleEnum.NoChange

        End With
        sch.Add(p2)

        Dim p5 As New BooleanValuePropertyInfo

        With p5
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' New rows start out active.
            .DefaultValue = True

        End With
        sch.Add(p5)

        Dim p7 As New StringValuePropertyInfo

        With p7
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_MEDIUM"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
            .Capitalization = CapitalizationRuleEnum.NoChange

        End With
        sch.Add(p7)

        Dim p9 As New StringValuePropertyInfo

        With p9
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.NoChange

        End With
        sch.Add(p9)

        Dim p10 As New DateValuePropertyInfo

        With p10
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The default is evaluated once, when the schema is built, as the server date with its
            ' time part removed; a schema kept across midnight therefore keeps the earlier date.
            .DefaultValue = [Global].App.ServerDateTime.Date

        End With
        sch.Add(p10)

        Dim p13 As New StringValuePropertyInfo

        With p13
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.NoChange

        End With
        sch.Add(p13)

        Dim p14 As New DateValuePropertyInfo

        With p14
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            ' Unlike AddedOn, this date property is given no default value.
            .AccessModifier = AccessModifiers.Public

        End With
        sch.Add(p14)

        Dim p17 As New LongValuePropertyInfo

        With p17
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            ' The concurrency value may range from 0 to 999,999,999,999 and starts at 0.
            .MaxValue = 999999999999

        End With
        sch.Add(p17)

        ' The only list property in the schema: it has no column and holds the child
        ' AdvertisingCustomerCompetitorAds collection.
        Dim p18 As New ListPropertyInfo

        With p18
            .Name = "CompetitorAds"
            .Type = GetType(AdvertisingCustomerCompetitorAds)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Competitor Ads"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public

            With .Relationship
                .TargetCollectionInterface = GetType(AdvertisingCustomerCompetitorAds)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.OneToMany
                ' The child rows are linked to this row by matching CompetitorJournalCode on both
                ' sides, and the flags combine Copy and ObjectToObject with a bitwise Or.
                .Add(New RelationshipPair("CompetitorJournalCode", "CompetitorJournalCode", True, ValuePropogationFlags.Copy Or ValuePropogationFlags.ObjectToObject))
            End With
        End With
        sch.Add(p18)


        ' The finished schema is added only after every property has been added to it.
        Me.Schemas.Add(sch)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region

#Region "PropertyDescriptors"

    ''' <summary>
    ''' Resolves the runtime item type and uses that type's own public static PropertyDescriptors
    ''' method, including one inherited through FlattenHierarchy, when one exists; otherwise it
    ''' falls back to TypeDescriptor.GetProperties.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim app_type As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingCompetitorJournal))
        ' GetMethod throws AmbiguousMatchException if more than one matching overload exists.
        Dim mi As Reflection.MethodInfo = app_type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            Return ComponentModel.TypeDescriptor.GetProperties(app_type)
        Else
            ' Invoke passes no instance and no arguments, so the method it finds must be
            ' parameterless, or a TargetParameterCountException follows.
            Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

#End Region

End Class
End Namespace
