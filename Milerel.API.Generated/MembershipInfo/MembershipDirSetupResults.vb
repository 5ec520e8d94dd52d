' Provides a typed collection over rows of the MBR_DIR_SETUP_RESULT table, wrapping the untyped
' BusinessObjectCollection base so callers get MembershipDirSetupResult items instead of plain
' business objects. InitializeClass records the list and item interface types and resolves their
' concrete API types. InitializeSchema then builds the column map and falls back to the list
' type's full name when no schema name is passed, so it relies on _List already being set.
' Indexing, searching, expanding, adding and removing delegate to the base and cast its results
' back to the typed forms. Fill by id rewrites the shared Filter before loading, and
' PropertyDescriptors exposes the item type's descriptors for data binding.
Imports System
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace MembershipInfo
    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below, while Bindable and
    ''' ListBindable mark the collection as a data-binding source.
    ''' </summary>
    <Serializable(),Description("MembershipDirSetupResults"), Bindable(True), ListBindable(True)> _
    Public Class MembershipDirSetupResults
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance, and each public member logs its entry at debug
        ''' level, most of them with the BusinessContext attached.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Each of the four constructors only forwards its arguments to the matching base
        ''' constructor and adds no state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Carries the user, organization and organization unit context into the base collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Builds the collection as a named child of an existing business object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, the standard pattern for a Serializable type that is
        ''' restored from a SerializationInfo.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Keeps a name set by the Name/ParentObject constructor and only supplies the default
            ' when the name is still empty.
            If Me.Name.Length = 0 Then
                Me.Name = "MembershipDirSetupResults"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MembershipInfo
            _List = GetType(MembershipDirSetupResults)
            ' The interface type is stored in _List and the concrete runtime type is looked up
            ' from the application, so the two may differ.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MembershipDirSetupResult)
            ' The item type is resolved the same way, pairing an interface in _Item with its
            ' concrete API type in _ItemType.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer so the result is typed, and an out-of-range index yields
        ''' Nothing instead of throwing; with Count = 3, index 3 or -1 both return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MembershipDirSetupResult
            Get
                ' Uses And rather than AndAlso, so both bounds are always evaluated, which does no
                ' harm because neither comparison can fail.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return DirectCast(MyBase.Item(nIndex), MembershipDirSetupResult)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item, in collection order, for which Match is true, or Nothing when
        ''' none is.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of MembershipDirSetupResult)) As MembershipDirSetupResult
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MembershipDirSetupResult))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection returned by Expand, not over Me directly.
            Dim oExpandedCollection As MembershipDirSetupResults = Me.Expand()
            ' Each element is cast from BusinessObject to the item interface before the predicate
            ' sees it, so an element of another type would raise InvalidCastException.
            Return oExpandedCollection.Select(Of MembershipDirSetupResult)(Function(ByVal obj As BusinessObject) DirectCast(obj, MembershipDirSetupResult)).Where(Function(ByVal bo As MembershipDirSetupResult) Match(bo)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same path as Find, but it collects every match into a new List, which is empty rather
        ''' than Nothing when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of MembershipDirSetupResult)) As List(Of MembershipDirSetupResult)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDirSetupResult))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim oExpandedCollection As MembershipDirSetupResults = Me.Expand()
            Return oExpandedCollection.Select(Of MembershipDirSetupResult)(Function(ByVal obj As BusinessObject) DirectCast(obj, MembershipDirSetupResult)).Where(Function(ByVal bo As MembershipDirSetupResult) Match(bo)).ToList()
        End Function

        ''' <summary>
        ''' The three Expand overloads only cast the base result back to this collection type, so
        ''' callers can keep using the typed members on it.
        ''' </summary>
        Public Shadows Function Expand() As MembershipDirSetupResults
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), MembershipDirSetupResults)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As MembershipDirSetupResults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), MembershipDirSetupResults)
        End Function

        ''' <summary>
        ''' The append flag is passed straight to the base unchanged.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipDirSetupResults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), MembershipDirSetupResults)
        End Function

        ''' <summary>
        ''' Loads the single row whose key equals the given id by replacing the current filter and
        ''' then calling the base parameterless Fill.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MembershipDirSetupResultId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MembershipDirSetupResultId As Long)")
            ' Reset clears any earlier criteria, so after this call only the id condition applies,
            ' even if the caller had set other filters.
            Me.Filter.Reset()
            ' The id is passed as text, for example 42 becomes "42", under the property name
            ' rather than the column name.
            Me.Filter.Add("MembershipDirSetupResultId", CStr(MembershipDirSetupResultId))
            Fill()
        End Sub


        ''' <summary>
        ''' Returns Count minus one after the base add; if the list grows from 3 to 4 items, 3 is
        ''' returned, the index of the new item when it is appended at the end.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As MembershipDirSetupResult) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDirSetupResult)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item and casts it to the item interface; the cast
        ''' throws if the created object does not implement it.
        ''' </summary>
        Public Overridable Overloads Function Add() As MembershipDirSetupResult
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), MembershipDirSetupResult)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As MembershipDirSetupResult)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDirSetupResult)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the one schema for this collection, mapping each property name to its column,
        ''' type, caption, requiredness, length or value range and default.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As Schema
            oSchema = new Schema()
            ' An empty or Nothing name falls back to the full name of _List, which InitializeClass
            ' must already have set.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            If NOt String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Membership Dir Setup Result"
            End If
   
            ' Every property below maps to a column of this table, and the schema is marked as a
            ' table rather than another database object type.
            oSchema.TableName = "MBR_DIR_SETUP_RESULT"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' AddedBy is a required string of at most 20 characters.
            Dim oAddedByPropertyInfo As StringValuePropertyInfo
            oAddedByPropertyInfo = New StringValuePropertyInfo
            With oAddedByPropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The default is the literal text as written, not a value looked up at run time.
                .DefaultValue = "user_name"
                .MinLength = 0
                .MaxLength = 20
            End With
            oSchema.add(oAddedByPropertyInfo)
            ' AddedOn is required, and its default is taken from Date.Today while this schema is
            ' being built, so it reflects the day the schema was created, not the day a row is
            ' added.
            Dim oAddedOnPropertyInfo As DateValuePropertyInfo
            oAddedOnPropertyInfo = New DateValuePropertyInfo
            With oAddedOnPropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = Date.Today.Date
            End With
            oSchema.add(oAddedOnPropertyInfo)
            ' ChangedBy and ChangedOn mirror the added pair but are not required and carry no
            ' default, so they can stay empty on new rows.
            Dim oChangedByPropertyInfo As StringValuePropertyInfo
            oChangedByPropertyInfo = New StringValuePropertyInfo
            With oChangedByPropertyInfo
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
            End With
            oSchema.add(oChangedByPropertyInfo)
            Dim oChangedOnPropertyInfo As DateValuePropertyInfo
            oChangedOnPropertyInfo = New DateValuePropertyInfo
            With oChangedOnPropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.add(oChangedOnPropertyInfo)
            ' ColumnCaption is an optional string of at most 50 characters.
            Dim oColumnCaptionPropertyInfo As StringValuePropertyInfo
            oColumnCaptionPropertyInfo = New StringValuePropertyInfo
            With oColumnCaptionPropertyInfo
                .Name = "ColumnCaption"
                .ColumnName = "COLUMN_CAPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Caption"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            oSchema.add(oColumnCaptionPropertyInfo)
            ' ColumnName is required and allows up to 60 characters, more than the caption.
            Dim oColumnNamePropertyInfo As StringValuePropertyInfo
            oColumnNamePropertyInfo = New StringValuePropertyInfo
            With oColumnNamePropertyInfo
                .Name = "ColumnName"
                .ColumnName = "COLUMN_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Field"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "META_COLUMN_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            oSchema.add(oColumnNamePropertyInfo)
            ' ConcurrencyId is stored as a string limited to 9 characters and starts at "0".
            Dim oConcurrencyIdPropertyInfo As StringValuePropertyInfo
            oConcurrencyIdPropertyInfo = New StringValuePropertyInfo
            With oConcurrencyIdPropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 9
            End With
            oSchema.add(oConcurrencyIdPropertyInfo)
            ' Both yes/no flags are Boolean columns that default to False when not set.
            Dim oDisplayInResultsFlagPropertyInfo As BooleanValuePropertyInfo
            oDisplayInResultsFlagPropertyInfo = New BooleanValuePropertyInfo
            With oDisplayInResultsFlagPropertyInfo
                .Name = "DisplayInResultsFlag"
                .ColumnName = "DISPLAY_IN_RESULTS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display in Results"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.add(oDisplayInResultsFlagPropertyInfo)
            Dim oIncludeInQueryStringFlagPropertyInfo As BooleanValuePropertyInfo
            oIncludeInQueryStringFlagPropertyInfo = New BooleanValuePropertyInfo
            With oIncludeInQueryStringFlagPropertyInfo
                .Name = "IncludeInQueryStringFlag"
                .ColumnName = "INCLUDE_IN_QUERY_STRING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include In Query String"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.add(oIncludeInQueryStringFlagPropertyInfo)
            ' MembershipDirSetupId is a required Long limited to the range 0 through 999999999999.
            Dim oMembershipDirSetupIdPropertyInfo As LongValuePropertyInfo
            oMembershipDirSetupIdPropertyInfo = New LongValuePropertyInfo
            With oMembershipDirSetupIdPropertyInfo
                .Name = "MembershipDirSetupId"
                .ColumnName = "MBR_DIR_SETUP_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Membership Dir Setup Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(0,Long)
                .MaxValue = 999999999999
            End With
            oSchema.add(oMembershipDirSetupIdPropertyInfo)
            ' MembershipDirSetupResultId is the only property with a KeyPosition, so it alone
            ' forms the primary key that Fill(Id) filters on.
            Dim oMembershipDirSetupResultIdPropertyInfo As LongValuePropertyInfo
            oMembershipDirSetupResultIdPropertyInfo = New LongValuePropertyInfo
            With oMembershipDirSetupResultIdPropertyInfo
                .Name = "MembershipDirSetupResultId"
                .ColumnName = "MBR_DIR_SETUP_RESULT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Membership Dir Setup Results Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                ' The key may be set on insert but is read-only once the row is updated.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                ' Together with IsAutoNumbered, this asks for the number to be generated before
                ' the row is saved rather than afterwards.
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(0,Long)
                .MaxValue = 999999999999
            End With
            oSchema.add(oMembershipDirSetupResultIdPropertyInfo)
            Dim oQueryStringParameterNamePropertyInfo As StringValuePropertyInfo
            oQueryStringParameterNamePropertyInfo = New StringValuePropertyInfo
            With oQueryStringParameterNamePropertyInfo
                .Name = "QueryStringParameterName"
                .ColumnName = "QUERY_STRING_PARAMETER_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Query String Parameter"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            oSchema.add(oQueryStringParameterNamePropertyInfo)
            ' SortOrder is an Integer limited to 0 through 255, with a default of 0.
            Dim oSortOrderPropertyInfo As IntegerValuePropertyInfo
            oSortOrderPropertyInfo = New IntegerValuePropertyInfo
            With oSortOrderPropertyInfo
                .Name = "SortOrder"
                .ColumnName = "SORT_ORDER"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sort Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 255
            End With
            oSchema.add(oSortOrderPropertyInfo)
            ' The finished schema is only registered at this point, so no property added above is
            ' visible to the collection until this line runs.
            Me.Schemas.add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so binding code can get the item's property descriptors without an instance;
        ''' Shadows hides the base member of the same name.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(MembershipDirSetupResult))
            ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method
            ' declared on a base class of the concrete type.
            Dim m As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If m Is Nothing Then
                ' When the concrete type has no such method, the descriptors come from
                ' TypeDescriptor for that type instead.
                Return TypeDescriptor.GetProperties(t)
            End If
            ' The method is static, so Nothing is passed as the target, and with Nothing for the
            ' arguments it must take no parameters.
            Return DirectCast(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function

    End Class

End Namespace
