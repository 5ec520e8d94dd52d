' Strongly typed collection of MembershipDirSetupDetailSection items built on
' BusinessObjectCollection and mapped to the MBR_DIR_SETUP_DETAIL_SECTION table. InitializeClass
' records the list and item types and resolves their API implementations through App.
' InitializeSchema then builds one Schema that ties each item property to its column, type,
' limits, defaults and key settings, and registers it with the base. Find and FindAll run Expand
' before testing their predicate, so loading happens before any matching. Fill(id) replaces the
' filter with a single key criterion before loading, and the indexer, Add and Remove wrap base
' list operations with casts to the item type.
Imports System
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.MembershipInfo

Namespace MembershipInfo

    ''' <summary>
    ''' Bindable and ListBindable mark the class for component-model data binding, and Serializable
    ''' lets instances pass through the deserialization constructor below.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("MembershipDirSetupDetailSections")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class MembershipDirSetupDetailSections
        Inherits BusinessObjectCollection


        ''' <summary>
        ''' Shared, so every instance of this collection writes through the same class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching base constructor and adds
        ''' no state of its own.
        ''' </summary>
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
        ''' Deserialization constructor: the runtime calls it when rebuilding a serialized
        ''' collection, and it hands info and context unchanged to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' The default name is applied only when none was given, so a name passed to the (Name,
            ' ParentObject) constructor is kept.
            If Me.Name.Length = 0 Then
                Name = "MembershipDirSetupDetailSections"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MembershipInfo

            ' InitializeSchema uses _List.FullName when no full name is passed, so it relies on
            ' _List having been set here first.
            MyBase._List = GetType(MembershipDirSetupDetailSections)
            ' The list and item types are recorded as declared here, and the concrete API types
            ' are looked up from them through App.GetAPITypeForInterface.
            MyBase._ListType = App.GetAPITypeForInterface(MyBase._List)
            MyBase._Item = GetType(MembershipDirSetupDetailSection)
            MyBase._ItemType = App.GetAPITypeForInterface(MyBase._Item)


            _logger.Debug("Exiting InitializeClass()")
        End Sub


        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Int32) As MembershipDirSetupDetailSection
            Get
                ' An index outside 0 to Count-1 yields Nothing rather than an exception; with 3
                ' items, index 3 or -1 both return Nothing. Both comparisons always run because
                ' And does not short-circuit, which is harmless since neither has side effects.
                If (nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count) Then
                    Return CType(MyBase.Item(nIndex), MembershipDirSetupDetailSection)
                End If

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Shadows the base Find, so only calls made through this type get the typed predicate.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of MembershipDirSetupDetailSection)) As MembershipDirSetupDetailSection
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MembershipDirSetupDetailSection))")
            ' A null predicate fails here with ArgumentNullException, before Expand runs.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            ' Expand runs first, then each element is cast to the item type and tested in list
            ' order; the first match is returned, or Nothing when none matches or the list is
            ' empty.
            Return Expand.Select(Of MembershipDirSetupDetailSection)(Function(obj) CType(obj, MembershipDirSetupDetailSection)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function


        Public Shadows Function FindAll(ByVal Match As Predicate(Of MembershipDirSetupDetailSection)) As List(Of MembershipDirSetupDetailSection)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDirSetupDetailSection))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            ' Same pipeline as Find, except every match is kept in list order; with no matches the
            ' result is an empty list, not Nothing.
            Return Expand.Select(Of MembershipDirSetupDetailSection)(Function(obj) CType(obj, MembershipDirSetupDetailSection)).Where(Function(obj) Match(obj)).ToList()
        End Function


        ''' <summary>
        ''' Performs the lazy load.
        ''' </summary>
        ''' <returns>MembershipDirSetupDetailSections.</returns>
        Public Shadows Function Expand() As MembershipDirSetupDetailSections
            ' Each Expand overload logs and then casts the base result back to this collection
            ' type, so callers can chain typed calls such as Find on it.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, MembershipDirSetupDetailSections)
        End Function

        ''' <summary>
        ''' Performs the lazy load.
        ''' </summary>
        ''' <param name="newFilter">The new filter to use in the expand operation</param>
        ''' <returns>MembershipDirSetupDetailSections.</returns>
        Public Shadows Function Expand(ByVal newFilter As Filter) As MembershipDirSetupDetailSections
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipDirSetupDetailSections)
        End Function

        ''' <summary>
        ''' Performs the lazy load.
        ''' </summary>
        ''' <param name="newFilter">The new filter to use in the expand operation</param>
        ''' <param name="append">if set to <c>true</c> [append].</param>
        ''' <returns>MembershipDirSetupDetailSections.</returns>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipDirSetupDetailSections
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed through unchanged; how it changes existing contents is
            ' decided by the base Expand.
            Return CType(MyBase.Expand(newFilter, append), MembershipDirSetupDetailSections)
        End Function

        ''' <summary>
        ''' Fills the object based on the Filter
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MembershipDirSetupDetailSectionId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MembershipDirSetupDetailSectionId As Long)")
            ' Resetting first drops every earlier criterion, so the fill matches on the key alone;
            ' Fill(42) loads with only MembershipDirSetupDetailSectionId = "42".
            Me.Filter.Reset()
            ' The filter stores the id as text, so the Long is converted with CStr before it is
            ' added.
            Me.Filter.Add("MembershipDirSetupDetailSectionId", CStr(MembershipDirSetupDetailSectionId))
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Adds the specified item.
        ''' </summary>
        ''' <param name="Item">The item.</param>
        ''' <returns>Integer.</returns>
        Public Overridable Overloads Function Add(ByVal Item As MembershipDirSetupDetailSection) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDirSetupDetailSection)")
            ' Appends through the List(Of BusinessObject) view of this collection rather than
            ' through the base Add() overload, so the caller's existing item is stored as it is.
            DirectCast(Me, List(Of BusinessObject)).Add(Item)
            ' The returned index is the new item's position: a collection holding 2 items returns
            ' 2 after the add.
            Return (DirectCast(Me, List(Of BusinessObject)).Count - 1)
        End Function

        Public Overridable Overloads Function Add() As MembershipDirSetupDetailSection
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base Add() supplies the new item, and the cast assumes it is a
            ' MembershipDirSetupDetailSection, which the _Item setting in InitializeClass points
            ' to.
            Return CType(MyBase.Add(), MembershipDirSetupDetailSection)
        End Function

        ''' <summary>
        ''' Removes the specified item.
        ''' </summary>
        ''' <param name="Item">The item.</param>
        Public Overridable Overloads Sub Remove(ByVal Item As MembershipDirSetupDetailSection)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDirSetupDetailSection)")
            MyBase.Remove(Item)
        End Sub

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",
                                                        Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' One Schema describes every column of an item; it is filled completely here and
            ' registered only at the end of this method.
            Dim itemSchema As Schema = New Schema()
            ' Caller-supplied names win over the defaults; an empty or Nothing argument falls back
            ' to the list type's full name and the fixed caption.
            If Not String.IsNullOrEmpty(strFullName) Then
                itemSchema.Name = strFullName
            Else
                itemSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                itemSchema.ItemCaption = strItemCaption
            Else
                itemSchema.ItemCaption = "Membership Dir Setup Detail Section"
            End If

            'Schema definitions
            itemSchema.TableName = "MBR_DIR_SETUP_DETAIL_SECTION"
            ' UsePrimarySearchGroup is set on the whole schema, alongside marking its source as a
            ' table rather than any other database object.
            itemSchema.UsePrimarySearchGroup = True
            itemSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            Dim _AddedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With _AddedByProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' AddedBy is required and gets the literal text "user_name" as its default, with a
                ' length range of 0 to 20.
                .DefaultValue = "user_name"
                .MinLength = 0
                .MaxLength = 20 'USER_ID
            End With
            itemSchema.Add(_AddedByProperty)


            Dim _AddedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            With _AddedOnProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' Date.Today is read while the schema is being built, so this default is the day
                ' InitializeSchema ran, with the time of day cut off.
                .DefaultValue = Date.Today.Date
            End With
            itemSchema.Add(_AddedOnProperty)


            Dim _ChangedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With _ChangedByProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                ' ChangedBy and ChangedOn, unlike AddedBy and AddedOn, are not marked required and
                ' get no default value.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 20 'USER_ID
            End With
            itemSchema.Add(_ChangedByProperty)


            Dim _ChangedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo()
            With _ChangedOnProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            itemSchema.Add(_ChangedOnProperty)


            Dim _ConcurrencyIdProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With _ConcurrencyIdProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' ConcurrencyId is held as text, starts at "0" and may be at most 9 characters
                ' long.
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 9 'CONCURRENCY_ID
            End With
            itemSchema.Add(_ConcurrencyIdProperty)


            Dim _MembershipDirSetupDetailSectionIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            With _MembershipDirSetupDetailSectionIdProperty
                .Name = "MembershipDirSetupDetailSectionId"
                .ColumnName = "MBR_DIR_SETUP_DETAIL_SECTION_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Membership Dir Setup Detail Section Id"
                ' The key column is auto-numbered and generated up front, so it gets its value
                ' before the row is saved; read-only on update keeps that value fixed once
                ' written.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' KeyPosition 1 makes this the first and only key part in this schema, and it is
                ' the column Fill(id) filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinValue = 0
                ' Key values may range from 0 to 999999999999, twelve nines, which fits well
                ' inside a Long.
                .MaxValue = 999999999999 'NUMERIC_ID
            End With
            itemSchema.Add(_MembershipDirSetupDetailSectionIdProperty)

            ' MembershipDirSetupId is required, so each section row must be linked to a setup id
            ' in the same 0 to 999999999999 range as the key.
            Dim _MembershipDirSetupIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()
            With _MembershipDirSetupIdProperty
                .Name = "MembershipDirSetupId"
                .ColumnName = "MBR_DIR_SETUP_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Membership Dir Setup Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinValue = 0
                .MaxValue = 999999999999 'NUMERIC_ID
            End With
            itemSchema.Add(_MembershipDirSetupIdProperty)


            Dim _SectionTitleProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With _SectionTitleProperty
                .Name = "SectionTitle"
                .ColumnName = "SECTION_TITLE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Section Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                ' SectionTitle is optional and may hold up to 50 characters.
                .MaxLength = 50 'MEDIUM_DESCRIPTION
            End With
            itemSchema.Add(_SectionTitleProperty)


            Dim _SortOrderProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With _SortOrderProperty
                .Name = "SortOrder"
                .ColumnName = "SORT_ORDER"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sort Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' SortOrder is optional and starts at 0 when no value is given.
                .DefaultValue = 0
            End With
            itemSchema.Add(_SortOrderProperty)


            Dim _TableIndexProperty As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With _TableIndexProperty
                .Name = "TableIndex"
                .ColumnName = "TABLE_INDEX"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Table Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' TableIndex is required, starts at 1 and is limited to the range 0 to 255.
                .DefaultValue = 1
                .MinValue = 0
                .MaxValue = 255 'int
            End With
            itemSchema.Add(_TableIndexProperty)


            Dim _TableNameProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
            With _TableNameProperty
                .Name = "TableName"
                .ColumnName = "TABLE_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Table Name"
                .IsValueType = True
                ' TableName is required but, unlike SectionTitle with the same TypeRef, sets no
                ' MinLength or MaxLength here.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            itemSchema.Add(_TableNameProperty)


            ' RelationshipType is a code column whose allowed values come from the application
            ' code lookup rather than from a fixed range.
            Dim _RelationshipTypeProperty As CodePropertyInfo = New CodePropertyInfo()
            With _RelationshipTypeProperty
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "RelationshipType"
                .ColumnName = "RELATIONSHIP_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Relationship Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' The two parameters narrow the lookup to subsystem "MBR" and code type
                ' "DISPLAY_TYPE".
                .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New CodeParameter("Type", "DISPLAY_TYPE", False))
            End With
            itemSchema.Add(_RelationshipTypeProperty)

            ' The schema becomes visible to the base only at this point, after all of its
            ' properties have been added.
            MyBase.Schemas.Add(itemSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns a <see cref="T:System.ComponentModel.PropertyDescriptor" />/ for a given object 
        ''' based on an attribute.
        ''' </summary>
        ''' <returns>A <see cref="T:System.ComponentModel.PropertyDescriptorCollection" />.</returns>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Descriptors come from the concrete API type behind the item interface, not from this
            ' collection type.
            Dim apiType As Type = App.GetAPITypeForInterface(GetType(MembershipInfo.MembershipDirSetupDetailSection))
            ' Only a public static method is looked for, and FlattenHierarchy lets a static
            ' PropertyDescriptors inherited from a base type count as a match.
            Dim method As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If (method Is Nothing) Then
                ' With no such method, the standard component-model properties of the API type are
                ' returned instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
            Else
                ' The method is static, so it is invoked with no target instance and no arguments,
                ' and its result is cast to a PropertyDescriptorCollection.
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
