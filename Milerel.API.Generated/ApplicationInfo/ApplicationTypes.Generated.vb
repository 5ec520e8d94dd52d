Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports MilerelCore = Milerel.API.Core


Namespace ApplicationInfo
    ''' <summary>
    ''' Bindable, serializable list of ApplicationType entries stored in APP_TYPE and keyed by
    ''' Subsystem and Type.
    ''' </summary>
    <System.Serializable(), _
    System.ComponentModel.Description("ApplicationTypes"), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.ListBindable(True)> _
    Public Class ApplicationTypes
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of the class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

#Region "Construction and IniitalizeClass"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Carries the user and organization context through to the base collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This constructor lets the runtime rebuild an instance when deserializing a Serializable
        ''' class whose base uses custom serialization. Removing it breaks that path.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' The default name applies only when the name is empty, so a name passed to the
            ' constructor taking Name is kept.
            If (Me.Name.Length = 0) Then
                Me.Name = "ApplicationTypes"
            End If

            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            _List = GetType(ApplicationInfo.ApplicationTypes)
            ' _List and _Item hold the interface types. _ListType and _ItemType are the concrete
            ' types App maps them to, and PropertyDescriptors resolves the item type the same way.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationInfo.ApplicationType)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region

#Region "Item"

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationInfo.ApplicationType
            Get
                ' An out-of-range index returns Nothing instead of throwing, so callers must check
                ' the result. For example, with Count = 3, indexes 0 to 2 return entries, while 3
                ' or -1 return Nothing. And evaluates both comparisons, but neither can fail.
                If ((nIndex >= 0) And (nIndex < Count)) Then
                    Return CType(MyBase.Item(nIndex), ApplicationInfo.ApplicationType)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region "Find"

        Public Function Find(ByVal Match As Predicate(Of ApplicationInfo.ApplicationType)) As ApplicationInfo.ApplicationType
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationType))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Searches what Expand returns rather than only the entries already held, so the
            ' result depends on Expand's loading and filter as well as on the current contents.
            ' The null check above runs first, so a missing predicate fails before any expansion
            ' happens.
            Dim ExpandedList As ApplicationInfo.ApplicationTypes = Me.Expand
            ' FirstOrDefault returns Nothing when no entry matches. Where is lazy, so the
            ' predicate stops running at the first match. Cast throws InvalidCastException if any
            ' element is not an ApplicationType.
            Return ExpandedList.Cast(Of ApplicationInfo.ApplicationType).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
        End Function

        Public Function FindAll(ByVal Match As Predicate(Of ApplicationInfo.ApplicationType)) As List(Of ApplicationInfo.ApplicationType)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationType))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim ExpandedList As ApplicationInfo.ApplicationTypes = Me.Expand
            ' ToList builds a separate list, which is empty rather than Nothing when nothing
            ' matches. Adding to or removing from that list leaves this collection unchanged. The
            ' predicate runs once for every entry.
            Return ExpandedList.Cast(Of ApplicationInfo.ApplicationType).Where(Function(obj) Match.Invoke(obj)).ToList
        End Function

#End Region

#Region "Expand"

        Public Shadows Function Expand() As ApplicationInfo.ApplicationTypes
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Shadows only hides the base member when the call is made through an ApplicationTypes
            ' reference. Through a BusinessObjectCollection reference, the base Expand runs
            ' untyped and without this log line. DirectCast throws InvalidCastException if the
            ' base result is not an ApplicationTypes.
            Return DirectCast(MyBase.Expand, ApplicationInfo.ApplicationTypes)
        End Function

        Public Shadows Function Expand(ByVal newFilter As MilerelCore.Filter) As ApplicationInfo.ApplicationTypes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ApplicationInfo.ApplicationTypes)
        End Function

        Public Shadows Function Expand(ByVal newFilter As MilerelCore.Filter, ByVal append As Boolean) As ApplicationInfo.ApplicationTypes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationInfo.ApplicationTypes)
        End Function

#End Region

#Region "Fill"

        Public Overridable Overloads Sub Fill(ByVal Subsystem As String, ByVal Type As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal Type As String)")
            ' Reset clears any conditions left from an earlier Fill or set by the caller. Without
            ' it, those conditions would stay in the filter alongside the two added below.
            Filter.Reset()
            ' Subsystem and Type are key positions 1 and 2 in the schema, so these two conditions
            ' address entries by their full key. Nothing or empty values are passed to Filter
            ' unchanged, and what they match is decided by Filter.
            Filter.Add("Subsystem", Subsystem)
            Filter.Add("Type", Type)
            Fill()
        End Sub

#End Region

#Region "Add"

        ''' <summary>
        ''' Shadows, not Overrides: a caller holding a base-typed reference reaches the base Add,
        ''' which skips this log line and the returned index.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ApplicationInfo.ApplicationType) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationType)")
            MyBase.Add(Item)
            ' The index is read from Count after the base Add, so it is the position of the last
            ' entry. For example, with 4 entries before the call, this returns 4.
            Return Count - 1
        End Function

        Public Overridable Shadows Function Add() As ApplicationInfo.ApplicationType
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new entry. DirectCast throws InvalidCastException if that entry
            ' is not an ApplicationType.
            Return DirectCast(MyBase.Add(), ApplicationInfo.ApplicationType)
        End Function

#End Region

#Region "Remove"

        Public Overridable Sub Remove(ByVal Item As ApplicationInfo.ApplicationType)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationType)")
            ' Removal is left entirely to the base collection; this override only adds the log
            ' line.
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema"
        ''' <summary>
        ''' Both arguments are optional. Empty values fall back to the type's full name and the
        ''' caption "Application Type".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim Schema As New Schema

            ' An empty or Nothing argument counts as not given, so the type's full name is used.
            If Not String.IsNullOrEmpty(strFullName) Then
                Schema.Name = strFullName
            Else
                ' The fallback reads _List.FullName, so InitializeClass must have set _List before
                ' the schema is built. Otherwise this line throws NullReferenceException.
                Schema.Name = _List.FullName()
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                Schema.ItemCaption = strItemCaption
            Else
                Schema.ItemCaption = "Application Type"
            End If

            ' Entries map to the APP_TYPE table; the column names below must match its columns.
            Schema.TableName = "APP_TYPE"
            ' Every Subsystem and Type value below matches the two key positions used by Fill.
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' write ActiveFlag property defintions.
            Dim propActiveFlag As New BooleanValuePropertyInfo
            With propActiveFlag
                ' common property values
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' New entries are active unless the caller clears the flag.
                .DefaultValue = True
            End With
            Schema.Add(propActiveFlag)

            ' write AddedBy property defintions.
            Dim propAddedBy As New StringValuePropertyInfo
            With propAddedBy
                ' common property values
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required and limited to 20 characters. ChangedBy has the same length
                ' but is not required, so an entry that was never modified is still valid.
                .IsRequired = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "USER_ID"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            Schema.Add(propAddedBy)

            ' write AddedOn property defintions.
            Dim propAddedOn As New DateValuePropertyInfo
            With propAddedOn
                ' common property values
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "datetime"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(propAddedOn)

            ' write AllowImageFlag property defintions.
            Dim propAllowImageFlag As New BooleanValuePropertyInfo
            With propAllowImageFlag
                ' common property values
                .Name = "AllowImageFlag"
                .ColumnName = "ALLOW_IMAGE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Allow Image"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propAllowImageFlag)

            ' write ChangedBy property defintions.
            Dim propChangedBy As New StringValuePropertyInfo
            With propChangedBy
                ' common property values
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "USER_ID"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            Schema.Add(propChangedBy)

            ' write ChangedOn property defintions.
            Dim propChangedOn As New DateValuePropertyInfo
            With propChangedOn
                ' common property values
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "datetime"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(propChangedOn)

            ' write CodeLength property defintions.
            Dim propCodeLength As New IntegerValuePropertyInfo
            With propCodeLength
                ' common property values
                .Name = "CodeLength"
                .ColumnName = "CODE_LENGTH"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Length"
                .IsValueType = True
                .IsRequired = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "numeric"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The default of 24 equals MaxValue, so a new entry starts at the upper bound. The
                ' allowed range is 0 to 24 inclusive.
                .DefaultValue = 24
                .MinValue = 0
                .MaxValue = 24
            End With
            Schema.Add(propCodeLength)

            ' write CodeOption1Caption property defintions.
            Dim propCodeOption1Caption As New StringValuePropertyInfo
            With propCodeOption1Caption
                ' common property values
                .Name = "CodeOption1Caption"
                .ColumnName = "CODE_OPTION_1_CAPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 1"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "COLUMN_CAPTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            Schema.Add(propCodeOption1Caption)

            ' write CodeOption1RequiredFlag property defintions.
            Dim propCodeOption1RequiredFlag As New BooleanValuePropertyInfo
            With propCodeOption1RequiredFlag
                ' common property values
                .Name = "CodeOption1RequiredFlag"
                .ColumnName = "CODE_OPTION_1_REQD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 1 Required"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propCodeOption1RequiredFlag)

            ' write CodeOption2Caption property defintions.
            Dim propCodeOption2Caption As New StringValuePropertyInfo
            With propCodeOption2Caption
                ' common property values
                .Name = "CodeOption2Caption"
                .ColumnName = "CODE_OPTION_2_CAPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 2"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "COLUMN_CAPTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            Schema.Add(propCodeOption2Caption)

            ' write CodeOption2RequiredFlag property defintions.
            Dim propCodeOption2RequiredFlag As New BooleanValuePropertyInfo
            With propCodeOption2RequiredFlag
                ' common property values
                .Name = "CodeOption2RequiredFlag"
                .ColumnName = "CODE_OPTION_2_REQD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 2 Required"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propCodeOption2RequiredFlag)

            ' write CodeOption3Caption property defintions.
            Dim propCodeOption3Caption As New StringValuePropertyInfo
            With propCodeOption3Caption
                ' common property values
                .Name = "CodeOption3Caption"
                .ColumnName = "CODE_OPTION_3_CAPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 3"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "COLUMN_CAPTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            Schema.Add(propCodeOption3Caption)

            ' write CodeOption3RequiredFlag property defintions.
            Dim propCodeOption3RequiredFlag As New BooleanValuePropertyInfo
            With propCodeOption3RequiredFlag
                ' common property values
                .Name = "CodeOption3RequiredFlag"
                .ColumnName = "CODE_OPTION_3_REQD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 3 Required"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propCodeOption3RequiredFlag)

            ' write CodeOption4Caption property defintions.
            Dim propCodeOption4Caption As New StringValuePropertyInfo
            With propCodeOption4Caption
                ' common property values
                .Name = "CodeOption4Caption"
                .ColumnName = "CODE_OPTION_4_CAPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 4"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "COLUMN_CAPTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' MinLength 0 permits an empty caption for options 4 to 6. Captions 1 to 3 set no
                ' MinLength at all.
                .MinLength = 0
                .MaxLength = 30
            End With
            Schema.Add(propCodeOption4Caption)

            ' write CodeOption4RequiredFlag property defintions.
            Dim propCodeOption4RequiredFlag As New BooleanValuePropertyInfo
            With propCodeOption4RequiredFlag
                ' common property values
                .Name = "CodeOption4RequiredFlag"
                .ColumnName = "CODE_OPTION_4_REQD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 4 Required"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propCodeOption4RequiredFlag)

            ' write CodeOption5Caption property defintions.
            Dim propCodeOption5Caption As New StringValuePropertyInfo
            With propCodeOption5Caption
                ' common property values
                .Name = "CodeOption5Caption"
                .ColumnName = "CODE_OPTION_5_CAPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 5"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "COLUMN_CAPTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
            End With
            Schema.Add(propCodeOption5Caption)

            ' write CodeOption5RequiredFlag property defintions.
            Dim propCodeOption5RequiredFlag As New BooleanValuePropertyInfo
            With propCodeOption5RequiredFlag
                ' common property values
                .Name = "CodeOption5RequiredFlag"
                .ColumnName = "CODE_OPTION_5_REQD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 5 Required"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propCodeOption5RequiredFlag)

            ' write CodeOption6Caption property defintions.
            Dim propCodeOption6Caption As New StringValuePropertyInfo
            With propCodeOption6Caption
                ' common property values
                .Name = "CodeOption6Caption"
                .ColumnName = "CODE_OPTION_6_CAPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 6"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "COLUMN_CAPTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
            End With
            Schema.Add(propCodeOption6Caption)

            ' write CodeOption6RequiredFlag property defintions.
            Dim propCodeOption6RequiredFlag As New BooleanValuePropertyInfo
            With propCodeOption6RequiredFlag
                ' common property values
                .Name = "CodeOption6RequiredFlag"
                .ColumnName = "CODE_OPTION_6_REQD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Code Option 6 Required"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propCodeOption6RequiredFlag)

            ' write ConcurrencyId property defintions.
            Dim propConcurrencyId As New LongValuePropertyInfo
            With propConcurrencyId
                ' common property values
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "CONCURRENCY_ID"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0L
                ' The upper bound is twelve nines, well within Long. The L suffix keeps both
                ' literals typed as Long.
                .MaxValue = 999999999999L
            End With
            Schema.Add(propConcurrencyId)

            ' write Description property defintions.
            Dim propDescription As New StringValuePropertyInfo
            With propDescription
                ' common property values
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                ' Description is required, limited to 50 characters and offered in advanced
                ' search.
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "MEDIUM_DESCRIPTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 50
            End With
            Schema.Add(propDescription)

            ' write FixedCodesFlag property defintions.
            Dim propFixedCodesFlag As New BooleanValuePropertyInfo
            With propFixedCodesFlag
                ' common property values
                .Name = "FixedCodesFlag"
                .ColumnName = "FIXED_CODES_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fixed Codes"
                .IsValueType = True
                ' Read-only on both insert and update, so FixedCodesFlag cannot be set through
                ' this object. New entries rely on DefaultValue False.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propFixedCodesFlag)

            ' write Option1 property defintions.
            Dim propOption1 As New StringValuePropertyInfo
            With propOption1
                ' common property values
                .Name = "Option1"
                .ColumnName = "OPTION_1"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Option 1"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "varchar"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            Schema.Add(propOption1)

            ' write Option2 property defintions.
            Dim propOption2 As New StringValuePropertyInfo
            With propOption2
                ' common property values
                .Name = "Option2"
                .ColumnName = "OPTION_2"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Option 2"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "varchar"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            Schema.Add(propOption2)

            ' write Option3 property defintions.
            Dim propOption3 As New StringValuePropertyInfo
            With propOption3
                ' common property values
                .Name = "Option3"
                .ColumnName = "OPTION_3"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Option 3"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "varchar"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            Schema.Add(propOption3)

            ' write Option4 property defintions.
            Dim propOption4 As New StringValuePropertyInfo
            With propOption4
                ' common property values
                .Name = "Option4"
                .ColumnName = "OPTION_4"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Option 4"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "varchar"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Option4 to Option6 allow up to 8000 characters, while Option1 to Option3 allow
                ' 30. Lowering these limits would reject values that are accepted now.
                .MaxLength = 8000
            End With
            Schema.Add(propOption4)

            ' write Option5 property defintions.
            Dim propOption5 As New StringValuePropertyInfo
            With propOption5
                ' common property values
                .Name = "Option5"
                .ColumnName = "OPTION_5"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Option 5"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "varchar"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            Schema.Add(propOption5)

            ' write Option6 property defintions.
            Dim propOption6 As New StringValuePropertyInfo
            With propOption6
                ' common property values
                .Name = "Option6"
                .ColumnName = "OPTION_6"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Option 6"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "varchar"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            Schema.Add(propOption6)

            ' write PrimaryCode property defintions.
            Dim propPrimaryCode As New StringValuePropertyInfo
            With propPrimaryCode
                ' common property values
                .Name = "PrimaryCode"
                .ColumnName = "PRIMARY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Code"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "CODE_CODE"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(propPrimaryCode)

            ' write ScreenRestriction property defintions.
            Dim propScreenRestriction As New StringValuePropertyInfo
            With propScreenRestriction
                ' common property values
                .Name = "ScreenRestriction"
                .ColumnName = "SCREEN_RESTRICTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Screen Security"
                .IsValueType = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "SCREEN_RESTRICTION"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 12
            End With
            Schema.Add(propScreenRestriction)

            ' write StatusChangeDate property defintions.
            Dim propStatusChangeDate As New DateValuePropertyInfo
            With propStatusChangeDate
                ' common property values
                .Name = "StatusChangeDate"
                .ColumnName = "STATUS_CHANGE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                ' Read-only on both insert and update, and no DefaultValue is given.
                ' StatusChangeDate is therefore never supplied by this object.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "datetime"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(propStatusChangeDate)

            ' write SystemFlag property defintions.
            Dim propSystemFlag As New BooleanValuePropertyInfo
            With propSystemFlag
                ' common property values
                .Name = "SystemFlag"
                .ColumnName = "SYSTEM_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "System"
                .IsValueType = True
                ' SystemFlag is read-only on both insert and update like FixedCodesFlag, so new
                ' entries rely on DefaultValue False.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "YES_NO"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            Schema.Add(propSystemFlag)

            ' write Type property defintions.
            Dim propType As New StringValuePropertyInfo
            With propType
                ' common property values
                .Name = "Type"
                .ColumnName = "TYPE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Type"
                .IsValueType = True
                .IsRequired = True
                ' Read-only only on update, so Type can still be set when the entry is inserted.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                ' value property business rules
                .IsNumberGeneratedUpfront = False
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "CODE_TYPE"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 24
            End With
            Schema.Add(propType)

            ' write ImageResizeCode property defintions.
            Dim propImageResizeCode As New CodePropertyInfo
            With propImageResizeCode
                .LookupType = Core.LookupEnums.LookupConfigType.Milerel
                .LookupName = "AppCodeLookup"
                ' common property values
                .Name = "ImageResizeCode"
                .ColumnName = "IMAGE_RESIZE_CODE"
                .Type = GetType(String)
                ' CodeProperty rather than GeneralProperty, so the value is checked against the
                ' lookup named above.
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Image Resize"
                .IsValueType = True
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "CODE_CODE"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' These two parameters fix the lookup to Subsystem APP and Type IMAGE_RESIZE. The
                ' allowed resize codes come from that one list whatever the entry's own Subsystem
                ' is.
                .Parameters.Add(New Core.CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New Core.CodeParameter("Type", "IMAGE_RESIZE", False))
            End With
            Schema.Add(propImageResizeCode)

            ' write Subsystem property defintions.
            Dim propSubsystem As New CodePropertyInfo
            With propSubsystem
                ' A Custom lookup with no Parameters, unlike the Milerel lookup on
                ' ImageResizeCode. Subsystem values are not narrowed by any fixed parameter here.
                .LookupType = Core.LookupEnums.LookupConfigType.Custom
                .LookupName = "AppSubsystemLookup"
                ' common property values
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                ' The key parts are read-only on update, here and on Type. Changing the key of a
                ' saved entry therefore means removing it and adding a new one.
                .IsReadOnly.OnUpdate = True
                ' Subsystem is key part 1 and Type (key part 2) is the other. Both are required,
                ' so an entry needs both values to be identified.
                .KeyPosition = 1
                ' string value property buisness rules
                .Unicode = False ' default value
                .TypeRef = "SUBSYSTEM_CODE"
                ' value property object model business rules
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(propSubsystem)

            ' The schema is registered only after every property has been added. Property order in
            ' the schema follows the order of the Schema.Add calls above.
            Schemas.Add(Schema)
            _logger.Debug("Exiting InitializeSchema")

        End Sub
#End Region

#Region "Utility Functions"

        ''' <summary>
        ''' Shared, so descriptors can be obtained without an instance. They describe the concrete
        ''' ApplicationType resolved through App, not the interface.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationInfo.ApplicationType))
            ' FlattenHierarchy allows a public static PropertyDescriptors inherited from a base of
            ' the item type to be found. If more than one public static overload with this name
            ' exists, GetMethod throws AmbiguousMatchException.
            Dim mi As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors",
                    System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or
                    System.Reflection.BindingFlags.FlattenHierarchy)

            ' When the item type has no such method, the descriptors come from TypeDescriptor for
            ' the concrete item type.
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            Else
                ' Invoke passes no arguments, so the method found must be static and
                ' parameterless. Its result must be a PropertyDescriptorCollection, or DirectCast
                ' throws.
                Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

        End Function

#End Region

    End Class
End Namespace
