' Defines a typed, bindable collection of ApplicationLanguage objects stored in the APP_LANGUAGE
' table, built on BusinessObjectCollection. InitializeClass records the list and item types that
' the base class and InitializeSchema later read, and InitializeSchema describes every column,
' with Language as the only key. Lookups and loading go through the base: Find and FindAll expand
' the collection and test each cast item against a predicate, while Fill(Language) replaces the
' filter before loading. The Item, Add, Remove and Expand wrappers cast base results to the
' concrete types so callers need no casts.
Option Strict Off
Imports Milerel.Logging
Imports Milerel.API.Core
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace ApplicationInfo

	<ComponentModel.Description("ApplicationLanguages")> _
	<ComponentModel.Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
	<Serializable()> _
	Public Class ApplicationLanguages
		Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance and is used only for debug tracing of entry into
        ''' the members.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization needs this constructor because the class is marked Serializable; the
        ''' base restores its state from info.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The default name is applied only when Name is empty, so a name passed to the (Name,
        ''' ParentObject) constructor is kept. _List and _Item must be set here because
        ''' InitializeSchema falls back to _List.FullName.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then Me.Name = "ApplicationLanguages"
            Me.MilerelNamespace = 2
            _List = GetType(ApplicationLanguages)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationLanguage)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 0 to 2
        ''' return items, while 3 and -1 both return Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationLanguage
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ApplicationLanguage)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Runs over Expand(), not just the items already loaded, and stops at the first match. It
        ''' returns Nothing when nothing matches. An element that is not an ApplicationLanguage
        ''' makes DirectCast throw InvalidCastException.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationLanguage)) As ApplicationLanguage
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationLanguage))")
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
            Return Expand().Select(Function(ByVal obj As BusinessObject) DirectCast(obj, ApplicationLanguage)).Where(Function(ByVal obj As ApplicationLanguage) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Uses the same expand, cast and filter path as Find but gathers every match. It returns
        ''' an empty list, not Nothing, when there are no matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationLanguage)) As List(Of ApplicationLanguage)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationLanguage))")
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
            Return Expand().Select(Function(ByVal obj As BusinessObject) DirectCast(obj, ApplicationLanguage)).Where(Function(ByVal obj As ApplicationLanguage) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Shadows the base Expand so results come back as ApplicationLanguages. The DirectCast
        ''' throws if the base returns another collection type.
        ''' </summary>
        Public Shadows Function Expand() As ApplicationLanguages
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), ApplicationLanguages)
        End Function
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationLanguages
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ApplicationLanguages)
        End Function
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationLanguages
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationLanguages)
        End Function

        ''' <summary>
        ''' The filter is reset first so criteria left from an earlier load do not combine with the
        ''' new Language criterion. The parameterless Fill then loads with the replaced filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal Language As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal Language As String)")
            Filter.Reset()
            Filter.Add("Language", Language)
            Fill()
        End Sub

        ''' <summary>
        ''' The returned index is computed as Count - 1 after the base add. For example, a
        ''' collection holding 3 items after the add returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationInfo.ApplicationLanguage) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationLanguage)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new element, and the cast expects it to be an ApplicationLanguage.
        ''' </summary>
        Public Overridable Overloads Function Add() As ApplicationInfo.ApplicationLanguage
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ApplicationLanguage)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationInfo.ApplicationLanguage)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationLanguage)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' An empty or omitted strFullName falls back to _List.FullName, so InitializeClass must
        ''' already have set _List. An empty caption falls back to "Application Language".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Application Language"
            End If
			schema.TableName = "APP_LANGUAGE"
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = 0
			' DefaultValue True means a new language starts out active unless it is set otherwise.
			Dim ActiveFlag As New BooleanValuePropertyInfo()
            With ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = 0
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = 1
                .DefaultValue = True
            End With
            schema.Add(ActiveFlag)
			' AddedBy is required, while ChangedBy below is not. Both are limited to 20
			' characters.
			Dim AddedBy As New StringValuePropertyInfo()
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = 1
                .MaxLength = 20
            End With
            schema.Add(AddedBy)
			Dim AddedOn As New DateValuePropertyInfo()
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = 0
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = 1
            End With
            schema.Add(AddedOn)
			Dim ChangedBy As New StringValuePropertyInfo()
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = 1
                .MaxLength = 20
            End With
            schema.Add(ChangedBy)
			Dim ChangedOn As New DateValuePropertyInfo()
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = 0
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = 1
            End With
            schema.Add(ChangedOn)
			' The allowed range is 0 to 999999999999, which is twelve nines.
			Dim ConcurrencyId As New LongValuePropertyInfo()
            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = 0
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = 1
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(ConcurrencyId)
			' Language is the only property with a KeyPosition, so it alone identifies a row.
			' Because IsReadOnly.OnUpdate is set, it can be given on insert but not changed
			' afterwards. It is limited to 6 characters.
			Dim Language As New StringValuePropertyInfo()
            With Language
                .Name = "Language"
                .ColumnName = "LANGUAGE"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Language"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LANGUAGE_CODE"
                .AccessModifier = 1
                .MaxLength = 6
            End With
            schema.Add(Language)
			' LanguageName is the only property flagged for advanced search. It shares the caption
			' "Language" with the key column.
			Dim LanguageName As New StringValuePropertyInfo()
            With LanguageName
                .Name = "LanguageName"
                .ColumnName = "LANGUAGE_NAME"
                .Type = GetType(String)
                .PropertyType = 0
                .Caption = "Language"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = 1
                .MaxLength = 30
            End With
            schema.Add(LanguageName)
			' The schema is registered with the base only after all of its columns have been
			' added.
			Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Looks up a public static method named PropertyDescriptors on the type that App resolves
        ''' for ApplicationLanguage, including inherited statics through FlattenHierarchy. If
        ''' several overloads match, GetMethod throws AmbiguousMatchException.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim type = App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ApplicationInfo.ApplicationLanguage))
            Dim method = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)
            If Not method Is Nothing Then
                ' The method is invoked with no instance and no arguments, so it must be
                ' parameterless and return a PropertyDescriptorCollection.
                Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
            ' If the type has no such method, the descriptors come from TypeDescriptor reflection
            ' over the resolved type.
            Return System.ComponentModel.TypeDescriptor.GetProperties(type)
        End Function

    End Class

End Namespace
