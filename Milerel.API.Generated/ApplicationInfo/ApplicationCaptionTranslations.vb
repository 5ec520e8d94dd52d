' Provides a typed collection of application caption translations stored in the
' APP_CAPTION_TRANSLATION table, built on BusinessObjectCollection. InitializeClass records the
' list and item interface types and the concrete API types that [Global].App maps them to.
' InitializeSchema then describes the table's columns, with EnglishCaption and Language as the
' two-part key. Fill(EnglishCaption, Language) turns that key into filter criteria before the base
' load runs, while Find and FindAll search the items returned by Expand(). Most methods write a
' debug log entry on entry.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS
Imports TIMSS.Enumerations

Namespace ApplicationInfo
<System.Serializable(), _
 ComponentModel.Description("ApplicationCaptionTranslations"), _
 ComponentModel.Bindable(True), _
 ComponentModel.ListBindable(True)> _
Public Class ApplicationCaptionTranslations
    Inherits BusinessObjectCollection


    ''' <summary>
    ''' One shared logger serves all instances; calls that pass BusinessContext attach the caller's
    ''' context to the entry.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, _
                   ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, _
                   ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The Name/ParentObject constructor can supply a name; only an empty name falls back to
        ' the class name.
        If Me.Name.Length = 0 Then
            Me.Name = "ApplicationCaptionTranslations"
        End If
        Me.MilerelNamespace = NamespaceEnum.MilerelDataObjects
        ' InitializeSchema reads _List.FullName when it is given no schema name, so _List must
        ' already be set by then.
        _List = GetType(ApplicationCaptionTranslations)
        ' The concrete API type can differ from the interface type, which is why both the
        ' interface type and its mapped type are kept for the list and for the item.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationCaptionTranslation)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ' Item -- Index Based
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationCaptionTranslation
        Get
            ' Out-of-range indexes return Nothing instead of throwing: with Count = 3, nIndex 3 or
            ' -1 yields Nothing and nIndex 2 yields the last item.
            If nIndex >= 0 And nIndex < Me.Count() Then
                Return DirectCast(MyBase.Item(nIndex), ApplicationCaptionTranslation)
            End If
            Return Nothing
        End Get
    End Property

    ' ByKey Find Functions
    Public Function Find(ByVal Match As Predicate(Of ApplicationCaptionTranslation)) As ApplicationCaptionTranslation
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationCaptionTranslation))")
        ' Rejects a missing predicate up front, before Expand() runs.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Casts each element from Expand() to the item type, which throws InvalidCastException for
        ' any other type, and returns the first match or Nothing when nothing matches.
        Return Expand().Select(Function(obj) DirectCast(obj, ApplicationCaptionTranslation)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    Public Function FindAll(ByVal Match As Predicate(Of ApplicationCaptionTranslation)) As List(Of ApplicationCaptionTranslation)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationCaptionTranslation))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Always returns a new list, which is empty rather than Nothing when no item matches.
        Return Expand().Select(Function(obj) DirectCast(obj, ApplicationCaptionTranslation)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ' Dynamic Sizing
    Public Shadows Function Expand() As ApplicationCaptionTranslations
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' Shadows the base method so callers get the typed collection back, and adds a log entry.
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationCaptionTranslations
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationCaptionTranslations
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed through unchanged, so the base class decides whether new
        ' results join the existing items.
        Return MyBase.Expand(newFilter, append)
    End Function

    ' Fill->Save
    Public Overridable Overloads Sub Fill(ByVal EnglishCaption As String, _
                              ByVal Language As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal EnglishCaption As String,ByVal Language As String)")

        ' Clears earlier criteria so consecutive calls don't combine: Fill("Save", "FR") followed
        ' by Fill("Open", "DE") loads only the Open/DE rows.
        Filter.Reset()
        ' The filter names match the schema property names for key positions 1 and 2, so the load
        ' is keyed on the full primary key.
        Filter.Add("EnglishCaption", EnglishCaption)
        Filter.Add("Language", Language)
        ' The parameterless base Fill runs the load using the Filter built above.
        Fill()
    End Sub

    ' Add
    Public Overridable Overloads Function Add(ByVal Item As ApplicationInfo.ApplicationCaptionTranslation) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationCaptionTranslation)")

        ' The returned index assumes the base Add appends at the end: with 4 items before the
        ' call, it returns 4.
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    Public Overridable Overloads Function Add() As ApplicationInfo.ApplicationCaptionTranslation
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base class creates the new item, and the cast gives it back as the typed
        ' translation.
        Return DirectCast(MyBase.Add(), ApplicationCaptionTranslation)
    End Function

    ' Remove
    Public Overridable Overloads Sub Remove(ByVal Item As ApplicationInfo.ApplicationCaptionTranslation)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationCaptionTranslation)")


        MyBase.Remove(Item)
    End Sub

    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim sch As New Schema
        ' Falls back to _List.FullName, which InitializeClass sets, when no explicit schema name
        ' is passed.
        If Not String.IsNullOrEmpty(strFullName) Then
            sch.Name = strFullName
        Else
            sch.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            sch.ItemCaption = strItemCaption
        Else
            ' Used as the item caption when the caller passes none.
            sch.ItemCaption = "Application Caption Translation"
        End If
        sch.TableName = "APP_CAPTION_TRANSLATION"
        sch.UsePrimarySearchGroup = True
        sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' AddedBy is required and limited to 20 characters. ChangedBy, defined below, has the same
        ' limit but is not required.
        Dim prop As StringValuePropertyInfo = New StringValuePropertyInfo
        With prop
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        sch.Add(prop)
        ' AddedOn and ChangedOn carry no IsRequired flag.
        Dim prop1 As DateValuePropertyInfo = New DateValuePropertyInfo
        With prop1
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        sch.Add(prop1)
        Dim prop2 As StringValuePropertyInfo = New StringValuePropertyInfo
        With prop2
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        sch.Add(prop2)
        Dim prop3 As DateValuePropertyInfo = New DateValuePropertyInfo
        With prop3
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        sch.Add(prop3)
        ' ConcurrencyId is bounded from 0 to 999999999999, a twelve-digit maximum.
        Dim prop4 As LongValuePropertyInfo = New LongValuePropertyInfo
        With prop4
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        sch.Add(prop4)
        Dim prop5 As StringValuePropertyInfo = New StringValuePropertyInfo
        With prop5
            .Name = "EnglishCaption"
            .ColumnName = "ENGLISH_CAPTION"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "English Caption"
            .IsValueType = True
            ' EnglishCaption is key position 1 and cannot be changed on update, so correcting it
            ' means removing the row and adding a new one.
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Public
            ' Both the English and the translated caption are limited to 50 characters.
            .MaxLength = 50
        End With
        sch.Add(prop5)
        Dim prop6 As StringValuePropertyInfo = New StringValuePropertyInfo
        With prop6
            .Name = "TranslatedCaption"
            .ColumnName = "TRANSLATED_CAPTION"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Translated Caption"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 50
        End With
        sch.Add(prop6)
        Dim prop7 As CodePropertyInfo = New CodePropertyInfo
        With prop7
            ' Language takes its values from the AppLanguageLookup code lookup and is the only
            ' property marked for advanced search.
            .LookupType = LookupEnums.LookupConfigType.ChangeOnly
            .LookupName = "AppLanguageLookup"
            .Name = "Language"
            .ColumnName = "LANGUAGE"
            .Type = GetType(System.String)
            .PropertyType = Enumerations.PropertyTypeEnum.Code
            .Caption = "Language"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            ' Key position 2: together with EnglishCaption it identifies a row, so each English
            ' caption can have at most one translation per language.
            .KeyPosition = 2
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        sch.Add(prop7)
        ' The schema is registered only after all eight properties are added.
        Schemas.Add(sch)
        _logger.Debug("Exiting InitializeSchema")
    End Sub


    ''' <summary>
    ''' Returns the property descriptors for the concrete item type, letting that type supply its
    ''' own descriptor set if it defines one.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim type As System.Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationCaptionTranslation))
        ' FlattenHierarchy together with Public and Static also finds a public static
        ' PropertyDescriptors method inherited from a base class of the item type.
        Dim propOverride As Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", (Reflection.BindingFlags.FlattenHierarchy Or (Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)))

        If propOverride Is Nothing Then
            ' With no such method, the descriptors come from standard TypeDescriptor reflection
            ' over the concrete type.
            Return ComponentModel.TypeDescriptor.GetProperties(type)
        Else
            ' The method is invoked as a static method with no arguments, and its result is cast
            ' to a descriptor collection.
            Return DirectCast(propOverride.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
