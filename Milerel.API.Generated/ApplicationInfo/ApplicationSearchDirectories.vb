' Option Explicit On is a typed collection of application search directory records, built on
' BusinessObjectCollection and mapped to the APP_SEARCH_DIRECTORY table. InitializeClass records
' the declared list and item types and resolves the API types registered for them.
' InitializeSchema then uses the list type's full name as the default schema name, so it depends
' on InitializeClass having run first. The Expand, Add, Find and Fill members narrow the base
' collection's results to ApplicationSearchDirectory through DirectCast. Find and FindAll always
' go through Expand() before filtering in memory, and Fill(id) reuses the shared Filter object to
' load one record by its key.
Option Explicit On

Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ApplicationInfo

    <Serializable()> _
    <System.ComponentModel.DescriptionAttribute("ApplicationSearchDirectories")> _
    <ComponentModel.Bindable(True)>
    <ComponentModel.ListBindable(True)>
    Public Class ApplicationSearchDirectories
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance of this collection, so all of them write to the same class
        ''' logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationSearchDirectories"/> class.
        ''' </summary>
        Public Sub New()
            ' Passes straight to the base constructor; no defaults are set here beyond what the
            ' overrides below supply.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationSearchDirectories"/> class.
        ''' </summary>
        ''' <param name="UserId">The user identifier.</param>
        ''' <param name="OrgId">The org identifier.</param>
        ''' <param name="OrgUnitId">The org unit identifier.</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organization and organization-unit values go unchanged to the base, which
            ' owns how they scope later loads.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationSearchDirectories"/> class.
        ''' </summary>
        ''' <param name="info">The information.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' This is the deserialization constructor that pairs with the Serializable attribute;
            ' all restoring of state is left to the base.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationSearchDirectories"/> class.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Builds the collection as a named child of ParentObject; the name is handed to the
            ' base, and InitializeClass keeps any name that is already present.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Initialize the Class
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' Overrides the base hook that sets up type metadata; InitializeSchema reads _List, so
            ' the setup here has to happen before the schema is built.
            _logger.Debug("Entering InitializeClass()")
            ' A default name is only written when none is set yet, so a name supplied earlier is
            ' never overwritten.
            If Me.Name.Length = 0 Then
                Me.Name = "ApplicationSearchDirectories"
            End If

            ' Tags the collection with the ApplicationInfo namespace so it matches the namespace
            ' it is declared in.
            Me.MilerelNamespace = NamespaceEnum.ApplicationInfo
            _List = GetType(ApplicationSearchDirectories)
            ' _List keeps the declared type, while _ListType keeps whatever implementation type
            ' the application has registered for it. The two may differ, which is why both are
            ' stored.
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' The same declared/resolved pairing is done for the item type; the item casts in this
            ' class target the declared ApplicationSearchDirectory type.
            _Item = GetType(ApplicationSearchDirectory)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        'Implant a default Item(nIndex) property for the class
        ''' <summary>
        ''' Get's item at the specified index.
        ''' </summary>
        ''' <param name="nIndex">Index of the item to return</param>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationSearchDirectory
            Get
                'Since MyBase.Item is already intrinsically tied to Integer indexer
                'we need to make sure that it is valid.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' Only runs for indexes in range. For example, with Count = 3, indexes 0
                    ' through 2 return items, while 3 or -1 return Nothing instead of raising an
                    ' out-of-range error, so callers must check for Nothing.
                    Return DirectCast(MyBase.Item(nIndex), ApplicationSearchDirectory)
                Else
                    ' Handles an index out of range silently, so a bad index shows up as a null
                    ' item rather than an exception.
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        '''  Return first object that matches criteria
        ''' </summary>
        ''' <param name="Match">Criteria object that implements a match operator</param>
        ''' <returns>Object that matches criteria</returns>
        Public Function Find(ByVal Match As Predicate(Of ApplicationSearchDirectory)) As ApplicationSearchDirectory
            ' Searches in memory over whatever Expand() returns; the predicate sees each loaded
            ' item in collection order.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationSearchDirectory))")
            ' The null check runs before Expand(), so a missing predicate fails without touching
            ' the data provider.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Each element is cast to ApplicationSearchDirectory by the typed range variable;
            ' FirstOrDefault stops at the first match and returns Nothing when none match or the
            ' collection is empty.
            Return (From o As ApplicationSearchDirectory In Me.Expand()
                Where Match(o)).FirstOrDefault()
        End Function

        ''' <summary>
        '''  Return all objects that match criteria
        ''' </summary>
        ''' <param name="Match">Criteria object that implements a match operator</param>
        ''' <returns>Generic list of objects that match criteria or empty list</returns>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationSearchDirectory)) As List(Of ApplicationSearchDirectory)
            ' Same pattern as Find, but it walks the whole expanded collection instead of stopping
            ' at the first match.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationSearchDirectory))")
            ' As in Find, a null predicate is rejected before any expansion happens.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' ToList builds a new List, so adding to or removing from the result does not change
            ' this collection. When nothing matches, the result is an empty list, not Nothing.
            Return (From o As ApplicationSearchDirectory In Me.Expand()
                Where Match(o)).ToList()

        End Function

        'Wrap all Expand functions to return our specific Enumeration
        ''' <summary>
        ''' Expand objects using default Filter on IDataProvider. Does not reload by default. Check Expand(Filter) overload in the event the underlying IDataProvider supports "Append" mode.
        ''' </summary>
        ''' <returns>Collection of objects that match criteria in underlying data store.</returns>
        Public Shadows Function Expand() As ApplicationSearchDirectories
            ' Shadows hides the base Expand by signature, so only callers holding an
            ' ApplicationSearchDirectories reference reach this typed version. A call through a
            ' base-typed reference runs the base method directly.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' DirectCast needs the base result to actually be an ApplicationSearchDirectories; any
            ' other runtime type raises InvalidCastException here.
            Return DirectCast(MyBase.Expand(), ApplicationSearchDirectories)
        End Function

        ''' <summary>
        ''' Expand objects using passed in Filter on IDataProvider. Does not reload by default. Check Expand(Filter) overload in the event the underlying IDataProvider supports "Append" mode.
        ''' </summary>
        ''' <param name="newFilter">Filter object</param>
        ''' <returns>Collection of objects that match criteria in underlying data store.</returns>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationSearchDirectories
            ' Hands newFilter to the base unchanged; all filtering semantics belong to the base
            ' Expand(Filter).
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same cast rule as the parameterless overload: the base must return an instance of
            ' this collection type.
            Return DirectCast(MyBase.Expand(newFilter), ApplicationSearchDirectories)
        End Function

        ''' <summary>
        ''' Expand objects using passed in Filter on IDataProvider
        ''' </summary>
        ''' <param name="newFilter">Filter object</param>
        ''' <param name="append">Determines where passed in filter should be appended to existing filter</param>
        ''' <returns>Collection of objects that match criteria in underlying data store.</returns>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationSearchDirectories
            ' The append flag is passed through as given; whether the filter replaces or extends
            ' the existing one is decided by the base.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Casts the base result back to this collection type under the same rule as the other
            ' Expand overloads.
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationSearchDirectories)
        End Function

        'Overload Fill to accept ApplicationSearchDirectoryId as parameter
        ''' <summary>
        ''' Fills the object with data.
        ''' </summary>
        ''' <param name="ApplicationSearchDirectoryId">The application search directory identifier.</param>
        Overridable Overloads Sub Fill(ByVal ApplicationSearchDirectoryId As Int64)
            ' Loads by primary key by rewriting the collection's own Filter and then calling the
            ' base parameterless Fill. Any criteria set before this call are discarded.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ApplicationSearchDirectoryId As Long)")

            ' Reset must come before Add; without it, earlier criteria would stay and could narrow
            ' or conflict with the key lookup.
            Me.Filter.Reset()
            ' The filter takes text, so the key is converted with CStr; for example, 42 becomes
            ' "42". The field name matches the key property declared in InitializeSchema.
            Me.Filter.Add("ApplicationSearchDirectoryId", CStr(ApplicationSearchDirectoryId))
            ' Uses the base parameterless Fill, which reads the filter that was just prepared.
            Me.Fill()
        End Sub


        'Overload Add to accept ApplicationSearchDirectory
        ''' <summary>
        ''' Add new child to collection
        ''' </summary>
        ''' <param name="Item">ApplicationSearchDirectory object</param>
        ''' <returns>Index of object</returns>
        Overridable Overloads Function Add(ByVal Item As ApplicationSearchDirectory) As Integer
            ' Accepts only ApplicationSearchDirectory items, which keeps the collection's element
            ' type consistent for the casts in Item, Find and FindAll.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationSearchDirectory)")
            MyBase.Add(Item)
            ' The index comes from Count after the base add; for example, adding to a collection
            ' that held 2 items returns 2.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Add new child to collection
        ''' </summary>
        Overridable Overloads Function Add() As ApplicationSearchDirectory
            ' Lets the base create the new child, so the instance comes from the base's own
            ' construction logic rather than being built here.
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The DirectCast assumes the base creates an instance of the item type; any other type
            ' raises InvalidCastException.
            Return DirectCast(MyBase.Add(), ApplicationSearchDirectory)
        End Function


        ''' <summary>
        ''' Remove ApplicationSearchDirectory object from ApplicationSearchDirectories
        ''' </summary>
        ''' <param name="Item">ApplicationSearchDirectory Object to remove</param>
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationSearchDirectory)
            ' Forwards to the base Remove; what happens when the item is not in the collection is
            ' decided there.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationSearchDirectory)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Initializes the schema.
        ''' </summary>
        ''' <param name="strFullName">Full name.</param>
        ''' <param name="strItemCaption">The string item caption.</param>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds the single schema that maps each property to its column, type and rules, then
            ' registers it in Schemas. Both optional arguments fall back to defaults when they are
            ' Nothing or empty.
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As Schema

            'Instantiate Schema
            newSchema = New Schema()

            ' IsNullOrEmpty treats Nothing and "" the same, so either one falls back to the
            ' default below.
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                ' This fallback reads _List, which InitializeClass sets; if the schema were built
                ' before it, _List would be Nothing and this line would throw.
                newSchema.Name = _List.FullName
            End If

            ' A caption passed by the caller overrides the fixed caption used for a single item.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Application Search Directory"
            End If

            ' The table name and object type tell the data layer that these rows are read from a
            ' table.
            newSchema.TableName = "APP_SEARCH_DIRECTORY"
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            'Set ApplicationSearchDirectories PropertyInfos
            Dim AddedBy As New StringValuePropertyInfo
            ' The audit "added" columns, AddedBy here and AddedOn below, are both marked required,
            ' unlike the "changed" columns further down.
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(AddedBy)
            Dim AddedOn As New DateValuePropertyInfo
            With AddedOn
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
                ' Date.Today is read when this schema is built, not when a record is added, so a
                ' schema that stays alive past midnight keeps the earlier date as its default.
                .DefaultValue = Date.Today.Date
            End With
            newSchema.Add(AddedOn)
            Dim ApplicationSearchDirectoryId As New LongValuePropertyInfo
            ' KeyPosition 1 makes this the first, and here the only, key column;
            ' Fill(ApplicationSearchDirectoryId) filters on this property's name.
            With ApplicationSearchDirectoryId
                .Name = "ApplicationSearchDirectoryId"
                .ColumnName = "APP_SEARCH_DIRECTORY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Application Search Directory Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef =  "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' The numeric range is symmetric: twelve nines on each side of zero.
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            newSchema.Add(ApplicationSearchDirectoryId)
            Dim ChangedBy As New StringValuePropertyInfo
            ' ChangedBy and ChangedOn set no IsRequired, unlike the Added pair, so a record can
            ' exist without change audit values.
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(ChangedBy)
            Dim ChangedOn As New DateValuePropertyInfo
            With ChangedOn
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
            newSchema.Add(ChangedOn)
            Dim Description As New StringValuePropertyInfo
            ' Description is required like SearchTerm1; all varchar properties here share
            ' MinLength 0 and MaxLength 8000.
            With Description
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(Description)
            Dim SearchResultReturnType As New StringValuePropertyInfo
            ' SearchResultReturnType is optional, with no IsRequired set.
            With SearchResultReturnType
                .Name = "SearchResultReturnType"
                .ColumnName = "SEARCH_RESULT_RETURN_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Result Return Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(SearchResultReturnType)
            Dim SearchTerm1 As New StringValuePropertyInfo
            ' SearchTerm1 is the only search term marked required; terms 2 and 3 and all three
            ' object-type columns are optional.
            With SearchTerm1
                .Name = "SearchTerm1"
                .ColumnName = "SEARCH_TERM1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Term1"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(SearchTerm1)
            Dim SearchTerm1ObjectType As New StringValuePropertyInfo
            ' Each search term has a matching object-type column; the three pairs are declared the
            ' same way, with only the names differing.
            With SearchTerm1ObjectType
                .Name = "SearchTerm1ObjectType"
                .ColumnName = "SEARCH_TERM1_OBJECT_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Term1 Object Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(SearchTerm1ObjectType)
            Dim SearchTerm2 As New StringValuePropertyInfo
            With SearchTerm2
                .Name = "SearchTerm2"
                .ColumnName = "SEARCH_TERM2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Term2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(SearchTerm2)
            Dim SearchTerm2ObjectType As New StringValuePropertyInfo
            With SearchTerm2ObjectType
                .Name = "SearchTerm2ObjectType"
                .ColumnName = "SEARCH_TERM2_OBJECT_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Term2 Object Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(SearchTerm2ObjectType)
            Dim SearchTerm3 As New StringValuePropertyInfo
            With SearchTerm3
                .Name = "SearchTerm3"
                .ColumnName = "SEARCH_TERM3"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Term3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(SearchTerm3)
            Dim SearchTerm3ObjectType As New StringValuePropertyInfo
            With SearchTerm3ObjectType
                .Name = "SearchTerm3ObjectType"
                .ColumnName = "SEARCH_TERM3_OBJECT_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Search Term3 Object Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(SearchTerm3ObjectType)
            Dim SearchTerm1TypeCode As New CodePropertyInfo
            ' This is a code property rather than a plain value: its value is looked up through
            ' AppCodeLookup, with the Type parameter choosing the code table SEARCH_TERM1_TYPE.
            With SearchTerm1TypeCode
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "SearchTerm1TypeCode"
                .ColumnName = "SEARCH_TERM1_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Search Term1 Type"
                .IsValueType = True
                ' Of the three type-code properties, only this one is required, which matches
                ' SearchTerm1 being the only required search term.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "SEARCH_TERM1_TYPE", False))
            End With
            newSchema.Add(SearchTerm1TypeCode)
            Dim SearchTerm2TypeCode As New CodePropertyInfo
            ' This follows the same lookup setup as SearchTerm1TypeCode but is optional, and it
            ' points at the SEARCH_TERM2_TYPE code table.
            With SearchTerm2TypeCode
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "SearchTerm2TypeCode"
                .ColumnName = "SEARCH_TERM2_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Search Term2 Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "SEARCH_TERM2_TYPE", False))
            End With
            newSchema.Add(SearchTerm2TypeCode)
            Dim SearchTerm3TypeCode As New CodePropertyInfo
            ' This is the third type code; it is optional and uses the SEARCH_TERM3_TYPE code
            ' table.
            With SearchTerm3TypeCode
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppCodeLookup"
                .Name = "SearchTerm3TypeCode"
                .ColumnName = "SEARCH_TERM3_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Search Term3 Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "SEARCH_TERM3_TYPE", False))
            End With
            ' This is the last property added; the schema is complete only after this, and it is
            ' then registered in Schemas as a whole.
            newSchema.Add(SearchTerm3TypeCode)

            'Add Schema to list of Schemas
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Being Shared, this needs no instance. It resolves the registered item type, then looks
        ''' up a public static PropertyDescriptors method on it, including inherited static members
        ''' through FlattenHierarchy.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationSearchDirectory))
            Dim method As System.Reflection.MethodInfo = _type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the resolved item type has no such method, the standard TypeDescriptor property
            ' list of that type is used instead.
            If method Is Nothing Then
                Return ComponentModel.TypeDescriptor.GetProperties(_type)
            Else
                ' The method is invoked with no target and no arguments because it is static and
                ' parameterless; its result must be a PropertyDescriptorCollection, or the
                ' DirectCast throws.
                Return DirectCast(method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If
        End Function


    End Class 'ApplicationSearchDirectories

End Namespace
