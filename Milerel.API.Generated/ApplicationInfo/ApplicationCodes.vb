' Defines the collection of ApplicationCode items and describes how each item maps to columns of
' the APP_CODE table. InitializeClass records the collection and item types and resolves their API
' types through [Global].App. When no name is passed, InitializeSchema names the Schema from
' _List, so it depends on InitializeClass having run first. The typed accessors wrap
' base-collection members and cast results to ApplicationCode or ApplicationCodes; Find and
' FindAll first take an expanded copy through Expand and then filter it in memory. The
' three-argument Fill replaces the filter with the Subsystem, Type and Code values, which are key
' positions 1, 2 and 3 in the schema, before loading.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared.Utility
Imports TIMSS.Enumerations

Namespace ApplicationInfo
'''<Summary>
''' Pluralized version of ApplicationCode - This object is not persistent as such, it is just a compilation of the objects in the list, ord is not intended to be saved un toto
''' Tableless object
''' <Com> description for collection
''' <Com> ApplicationCodes do not use TypeReference as Composite key, only the code itself will be the key value.
''' </Summary> 
<Serializable()>
<Global.System.ComponentModel.DescriptionAttribute("ApplicationCodes")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ApplicationCodes
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One logger shared by every instance of the class; it is Shared, so creating a collection
    ''' does not create a new logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <Summary>
    ''' Constructor
    ''' <Com> description for constructor
    ''' </Summary>
    Sub New()
        ' Leaves all setup to the base constructor; the base class is expected to drive the
        ' overridden InitializeClass and InitializeSchema.
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the user, organisation and organisation-unit identifiers straight through to the base
    ''' class without checking them here.
    ''' </summary>
    Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Gives the collection a name and a parent object; a non-empty Name set here is kept by
    ''' InitializeClass, which only fills in "ApplicationCodes" when Name is empty.
    ''' </summary>
    Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' Deserialization constructor for the &lt;Serializable&gt; class; it hands the
    ''' SerializationInfo and StreamingContext to the base class so a serialized collection can be
    ''' rebuilt.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <Summary>
    ''' Initialization
    ''' </Summary>
    ''' <Comments>
    ''' Should not be declared Public as this results in the BusinessObjectBase.InitializeClass being unreachable since it is 'Shadowed' 
    ''' </Comments>
    Protected Overrides Sub InitializeClass()
        ' Each Debug call here omits BusinessContext, unlike the accessor methods below.
        _logger.Debug("Entering InitializeClass()")
        ' Supplies a default name only when none was given; a name already set through the (Name,
        ' ParentObject) constructor survives.
        If Me.Name.Length = 0 Then Me.Name = "ApplicationCodes"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
        ' _List and _Item hold the declared collection and item types; the matching _ListType and
        ' _ItemType hold whatever [Global].App resolves for them. InitializeSchema later reads
        ' _List.FullName, and PropertyDescriptors repeats the item lookup on its own.
        _List = GetType(ApplicationCodes)
        ' Resolves the API type for the collection through [Global].App, so the type used at run
        ' time comes from that mapping rather than from GetType(ApplicationCodes) directly.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationCode)
        ' Performs the same resolution for the item type; the base collection works from _Item and
        ' _ItemType when it creates or casts items.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#Region "Typed Accessors"

    ''' <Summary>
    ''' Return the item from the list at the nIndex ordinal position if it exists, otherwise return Nothing
    ''' <Com> description for Item
    ''' </Summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationCode

        Get
            'Need to return nothing in this case (Due to a UI requirement)!
            If nIndex >= 0 And nIndex < Count Then
                ' Reached only when 0 <= nIndex < Count. For example, with 3 items, indexes 0 to 2
                ' land here, while -1 or 3 take the Nothing branch instead of raising an
                ' out-of-range error. Both comparisons use And, so both are always evaluated.
                Return MyBase.Item(nIndex)
            Else
                ' Callers must check for Nothing, because an out-of-range index returns Nothing
                ' here and never throws.
                Return Nothing
            End If
        End Get

    End Property 'Item()

    ''' <Summary>
    ''' Return first item found matching criteria
    ''' <Com> description for Find
    ''' </Summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationCode)) As ApplicationCode

        ' Logged with BusinessContext so the call can be tied to the current business context.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationCode))")
        If Match Is Nothing Then
            ' The null check runs before Expand, so a missing predicate fails fast without
            ' building an expanded copy.
            Throw New ArgumentNullException("Match")
        End If

        Dim Items As ApplicationCodes = Me.Expand()   'Expand on demand - preserving filters
        ' Each item is cast to ApplicationCode and tested in list order; FirstOrDefault stops at
        ' the first match and returns Nothing when no item matches or the expanded list is empty.
        Return (From obj In Items Let Item = CType(obj, ApplicationCode) Where Match(Item) Select Item).FirstOrDefault()
    End Function 'Find()

    ''' <Summary>
    ''' Return list of all items that satisfy criteria
    ''' <Com> description for Find
    ''' </Summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationCode)) As List(Of ApplicationCode)

        ' Works like Find but gathers every match instead of the first.
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationCode))")
        If Match Is Nothing Then
            ' As in Find, the argument is validated before any expansion work is done.
            Throw New ArgumentNullException("Match")
        End If

        Dim Items As ApplicationCodes = Me.Expand()   'Expand on demand - preserving filters
        ' ToList materialises the matches into a new List(Of ApplicationCode). With no matches the
        ' result is an empty list, not Nothing, and changing that list does not add items to or
        ' remove them from this collection.
        Return (From obj In Items Let Item = CType(obj, ApplicationCode) Where Match(Item) Select Item).ToList()
    End Function 'FindAll()

    ''' <Summary>
    ''' Overloaded Expand() function
    ''' <Com> description for Expand
    ''' </Summary>
    Public Shadows Function Expand() As ApplicationCodes 'As clone - preserving filters
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' The base Expand returns the base collection type; CType narrows it to ApplicationCodes
        ' and throws InvalidCastException if the base returns an object of another type.
        Return CType(MyBase.Expand, ApplicationCodes)
    End Function 'Expand()

    ''' <Summary>
    ''' Overloaded Expand() function
    ''' <Com> description for Expand
    ''' </Summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationCodes
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        ' Hands the new filter to the base Expand and casts the result in the same way as the
        ' parameterless overload.
        Return CType(MyBase.Expand(newFilter), ApplicationCodes)
    End Function 'Expand()

    ''' <Summary>
    ''' Overloaded Expand() function
    ''' <Com> description for Expand
    ''' </Summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationCodes
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' Both newFilter and append go to the base unchanged; how append combines the filters is
        ' decided by the base Expand.
        Return CType(MyBase.Expand(newFilter, append), ApplicationCodes)
    End Function 'Expand()

    ''' <Summary>
    ''' Clears the filters and replaces with the Composite Key parameters provided
    ''' </Summary>
    Public Overridable Overloads Sub Fill(ByVal Subsystem As String, ByVal Type As String, ByVal Code As String)
        ' Filter.Reset comes first so that criteria left over from an earlier Fill or filter
        ' cannot narrow this load. For example, Fill("X", "Y", "Z") leaves exactly three criteria:
        ' Subsystem = X, Type = Y and Code = Z.
        _logger.Debug(BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal Type As String,ByVal Code As String)")
        Filter.Reset()
        ' The three criteria follow the schema's key positions: Subsystem is 1, Type is 2 and Code
        ' is 3.
        Filter.Add("Subsystem", Subsystem)
        Filter.Add("Type", Type)
        Filter.Add("Code", Code)
        ' Calls the parameterless Fill, which loads using the filter built just above.
        Fill()
    End Sub

    ''' <Summary>
    ''' Add and return item
    ''' <Example> Sample code:
    '''   Private objApplicationCodes as New ApplicationInfo.ApplicationCodes()   'initialize
    '''   Dim SampleApplicationCode as ApplicationInfo.ApplicationCode
    '''   SampleApplicationCode = objApplicationCodes.Add()
    '''   SampleApplicationCode.Save()
    ''' </Example>
    ''' <Returns> ApplicationCode </Returns>
    ''' <Com> description for Add
    ''' <Param name=Item></Param>
    ''' </Summary>
    Public Overridable Overloads Function Add(ByVal Item As ApplicationCode) As Integer
        ' Hands the given item to the base collection before the index is computed.
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationCode)")
        MyBase.Add(Item)
        ' Returns the position of the last item. If the base appends, this is the new item's
        ' index; for example, with 3 items before the call, Count becomes 4 and 3 is returned.
        Return Count - 1
    End Function 'Add()

    Public Overridable Overloads Function Add() As ApplicationCode
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base Add creates the new item; the CType cast exposes it as ApplicationCode, so the
        ' caller can set properties and call Save on it.
        Return CType(MyBase.Add(), ApplicationCode)
    End Function 'Add()

    ''' <Summary>
    ''' Remove given item from the list
    ''' <Com> description for Remove
    ''' <Param> ApplicationCode </Param>
    ''' </Summary>
    Public Overridable Overloads Sub Remove(ByVal Item As ApplicationCode)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationCode)")
        ' Removal is delegated entirely to the base collection; this overload only adds logging
        ' and a typed parameter.
        MyBase.Remove(Item)
    End Sub 'Remove()

#End Region 'Typed Accessors

#Region "Schema Definition"


    ''' <Summary>
    ''' Initializes the schema object
    ''' PropertyInfos must be ordered as follows
    '''    Must establish all ValueObject (value) typed PropertyInfos first, in order of KeyIndex ascending, then those ValueObjects not participating in the PK (KeyIndex = 0)
    '''    then any ValueObject(list by property name) 
    '''    then all Object references (in order of KeyIndex ascending, then by property name)
    '''    then all ObjectList references (by property name)
    ''' </Summary> 
    ''' <param name="strFullName">name to given collection</param>
    ''' <param name="strItemCaption">name to given caption for each collection item</param>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        'Build the schema for the data managed by this object
        Dim objSchema As New Schema
        'Add name to given collection
        If Not String.IsNullOrEmpty(strFullName) Then
            ' A caller-supplied name takes priority over the default.
            objSchema.Name = strFullName
        Else
            ' Falls back to the collection type's full name, which depends on _List having been
            ' set in InitializeClass; if _List were Nothing this line would fail.
            objSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            ' Default caption used for a single item when the caller supplies none.
            objSchema.ItemCaption = "Application Code"
        End If

        ' Every value property below maps its ColumnName onto this table.
        objSchema.TableName = "APP_CODE"
        objSchema.UsePrimarySearchGroup = True

        ' Marks the source as a table rather than another kind of database object.
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table ' type specified as a table

        ' Optional code of at most 24 characters; MinLength 0 lets it be empty.
        Dim objAccessPointCode As New StringValuePropertyInfo
        With objAccessPointCode
            .Name = "AccessPointCode"
            .ColumnName = "ACCESSPOINT_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Access Point Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24

        End With
        objSchema.Add(objAccessPointCode)

        ' Defaults to True, so a new item starts out active unless it is changed; it is also
        ' offered for advanced search.
        Dim objActiveFlag As New BooleanValuePropertyInfo
        With objActiveFlag
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True

        End With
        objSchema.Add(objActiveFlag)

        ' Required and limited to 20 characters, matching the USER_ID type reference that
        ' ChangedBy also uses.
        Dim objAddedBy As New StringValuePropertyInfo
        With objAddedBy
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
        objSchema.Add(objAddedBy)

        ' Creation timestamp stored in ADDDATE; it has no range limits here.
        Dim objAddedOn As New DateValuePropertyInfo
        With objAddedOn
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
        objSchema.Add(objAddedOn)

        ' Defaults to True, like ActiveFlag.
        Dim objAutoPopulateFlag As New BooleanValuePropertyInfo
        With objAutoPopulateFlag
            .Name = "AutoPopulateFlag"
            .ColumnName = "AUTO_POPULATE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Auto Populate"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True

        End With
        objSchema.Add(objAutoPopulateFlag)

        ' Defaults to False, so a new item is not available to web users unless this flag is set.
        Dim objAvailableToWebFlag As New BooleanValuePropertyInfo
        With objAvailableToWebFlag
            .Name = "AvailableToWebFlag"
            .ColumnName = "AVAILABLE_TO_WEB_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available to Web"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False

        End With
        objSchema.Add(objAvailableToWebFlag)

        ' Unlike AddedBy, this field is not marked required, although it has the same 20-character
        ' limit.
        Dim objChangedBy As New StringValuePropertyInfo
        With objChangedBy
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
        objSchema.Add(objChangedBy)

        ' Modification timestamp stored in MODDATE; like AddedOn, it has no limits set.
        Dim objChangedOn As New DateValuePropertyInfo
        With objChangedOn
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
        objSchema.Add(objChangedOn)

        ' The property name differs from the column name: DRATATIXClOption1 is read from and
        ' written to USR_Y_CL_OPTION_1. It holds up to 50 characters and may be empty.
        Dim objDRATATIXClOption1 As New StringValuePropertyInfo
        With objDRATATIXClOption1
            .Name = "DRATATIXClOption1"
            .ColumnName = "USR_Y_CL_OPTION_1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "DRATATIX Cl Option 1"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50

        End With
        objSchema.Add(objDRATATIXClOption1)

        ' Maps to USR_Y_CL_OPTION_4 and allows up to 30 characters; unlike DRATATIXClOption1, it
        ' uses the CODE_CODE type reference and an upper-case rule.
        Dim objDRATATIXClOption4 As New StringValuePropertyInfo
        With objDRATATIXClOption4
            .Name = "DRATATIXClOption4"
            .ColumnName = "USR_Y_CL_OPTION_4"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "DRATATIX Cl Option 4"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 30
            ' Values of DRATATIXClOption4 are held in upper case.
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase

        End With
        objSchema.Add(objDRATATIXClOption4)

        ' Third part of the key, after Subsystem and Type. IsReadOnly.OnUpdate stops the value
        ' from being changed once the row exists, so the key stays stable.
        Dim objCode As New StringValuePropertyInfo
        With objCode
            .Name = "Code"
            .ColumnName = "CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Code"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 3
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 24

        End With
        objSchema.Add(objCode)

        ' Holds values from 0 to 999999999999, which is twelve nines and fits well within a Long.
        Dim objConcurrencyId As New LongValuePropertyInfo
        With objConcurrencyId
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
            .MaxValue = 999999999999

        End With
        objSchema.Add(objConcurrencyId)

        ' Required, with a limit of 50 characters.
        Dim objDescription As New StringValuePropertyInfo
        With objDescription
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 50

        End With
        objSchema.Add(objDescription)

        ' Defaults to 0, and the allowed range 0 to 999 fits three digits.
        Dim objDisplayOrder As New IntegerValuePropertyInfo
        With objDisplayOrder
            .Name = "DisplayOrder"
            .ColumnName = "DISPLAY_ORDER"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Display Order"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SORT_ORDER"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999

        End With
        objSchema.Add(objDisplayOrder)

        ' Long free text of up to 2000 characters, sharing the COMMENTS_LONG type reference with
        ' UserInstruction.
        Dim objHelpText As New StringValuePropertyInfo
        With objHelpText
            .Name = "HelpText"
            .ColumnName = "HELP_TEXT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Help Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 2000

        End With
        objSchema.Add(objHelpText)

        ' Of the OPTION_n fields, only Option1 is offered for advanced search.
        Dim objOption1 As New StringValuePropertyInfo
        With objOption1
            .Name = "Option1"
            .ColumnName = "OPTION_1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Option 1"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30

        End With
        objSchema.Add(objOption1)

        Dim objOption2 As New StringValuePropertyInfo
        With objOption2
            .Name = "Option2"
            .ColumnName = "OPTION_2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Option 2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30

        End With
        objSchema.Add(objOption2)

        Dim objOption3 As New StringValuePropertyInfo
        With objOption3
            .Name = "Option3"
            .ColumnName = "OPTION_3"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Option 3"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30

        End With
        objSchema.Add(objOption3)

        ' Same 30-character limit as the other options; MinLength 0 here only makes explicit that
        ' the value may be empty.
        Dim objOption5 As New StringValuePropertyInfo
        With objOption5
            .Name = "Option5"
            .ColumnName = "OPTION_5"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Option 5"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 30

        End With
        objSchema.Add(objOption5)

        Dim objOption6 As New StringValuePropertyInfo
        With objOption6
            .Name = "Option6"
            .ColumnName = "OPTION_6"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Option 6"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 30

        End With
        objSchema.Add(objOption6)

        ' The caption shown for this field ("Sub-Primary") differs from the property name.
        Dim objPrimarySubcode As New StringValuePropertyInfo
        With objPrimarySubcode
            .Name = "PrimarySubcode"
            .ColumnName = "PRIMARY_SUBCODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Primary"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 24

        End With
        objSchema.Add(objPrimarySubcode)

        ' Numeric id with no range limits; the ResourceInfo relationship below joins on it.
        Dim objResourceId As New LongValuePropertyInfo
        With objResourceId
            .Name = "ResourceId"
            .ColumnName = "RESOURCE_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Resource Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public

        End With
        objSchema.Add(objResourceId)

        ' Short field limited to 12 characters, with its own SCREEN_RESTRICTION type reference.
        Dim objScreenRestriction As New StringValuePropertyInfo
        With objScreenRestriction
            .Name = "ScreenRestriction"
            .ColumnName = "SCREEN_RESTRICTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Screen Security"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SCREEN_RESTRICTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 12

        End With
        objSchema.Add(objScreenRestriction)

        ' Date only, with no default; nothing in this file sets it when a status changes.
        Dim objStatusChangeDate As New DateValuePropertyInfo
        With objStatusChangeDate
            .Name = "StatusChangeDate"
            .ColumnName = "STATUS_CHANGE_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Status Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

        End With
        objSchema.Add(objStatusChangeDate)

        ' Subcode options 1 to 3 each pair a caption of up to 30 characters with a required flag.
        Dim objSubcodeOption1Caption As New StringValuePropertyInfo
        With objSubcodeOption1Caption
            .Name = "SubcodeOption1Caption"
            .ColumnName = "SUBCODE_OPTION_1_CAPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Option 1 Caption"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COLUMN_CAPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30

        End With
        objSchema.Add(objSubcodeOption1Caption)

        ' Defaults to False, so subcode option 1 is not required unless the flag is set.
        Dim objSubcodeOption1RequiredFlag As New BooleanValuePropertyInfo
        With objSubcodeOption1RequiredFlag
            .Name = "SubcodeOption1RequiredFlag"
            .ColumnName = "SUBCODE_OPTION_1_REQD_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Option 1 Required"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False

        End With
        objSchema.Add(objSubcodeOption1RequiredFlag)

        ' Same caption rules as option 1.
        Dim objSubcodeOption2Caption As New StringValuePropertyInfo
        With objSubcodeOption2Caption
            .Name = "SubcodeOption2Caption"
            .ColumnName = "SUBCODE_OPTION_2_CAPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Option 2 Caption"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COLUMN_CAPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30

        End With
        objSchema.Add(objSubcodeOption2Caption)

        ' Defaults to False, like the option 1 flag.
        Dim objSubcodeOption2RequiredFlag As New BooleanValuePropertyInfo
        With objSubcodeOption2RequiredFlag
            .Name = "SubcodeOption2RequiredFlag"
            .ColumnName = "SUBCODE_OPTION_2_REQD_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Option 2 Required"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False

        End With
        objSchema.Add(objSubcodeOption2RequiredFlag)

        ' Same caption rules as options 1 and 2.
        Dim objSubcodeOption3Caption As New StringValuePropertyInfo
        With objSubcodeOption3Caption
            .Name = "SubcodeOption3Caption"
            .ColumnName = "SUBCODE_OPTION_3_CAPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Option 3 Caption"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COLUMN_CAPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30

        End With
        objSchema.Add(objSubcodeOption3Caption)

        ' Defaults to False, like the other two required flags.
        Dim objSubcodeOption3RequiredFlag As New BooleanValuePropertyInfo
        With objSubcodeOption3RequiredFlag
            .Name = "SubcodeOption3RequiredFlag"
            .ColumnName = "SUBCODE_OPTION_3_REQD_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub-Option 3 Required"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False

        End With
        objSchema.Add(objSubcodeOption3RequiredFlag)

        ' Defaults to False and can be searched on.
        Dim objSystemFlag As New BooleanValuePropertyInfo
        With objSystemFlag
            .Name = "SystemFlag"
            .ColumnName = "SYSTEM_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "System Level"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False

        End With
        objSchema.Add(objSystemFlag)

        ' Second key part. Like Code, it is required and read-only on update, so changing it would
        ' mean a new row rather than an edit.
        Dim objType As New StringValuePropertyInfo
        With objType
            .Name = "Type"
            .ColumnName = "TYPE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Type"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_TYPE"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 24

        End With
        objSchema.Add(objType)

        ' Uses the same 2000-character COMMENTS_LONG type reference as HelpText.
        Dim objUserInstruction As New StringValuePropertyInfo
        With objUserInstruction
            .Name = "UserInstruction"
            .ColumnName = "USER_INSTRUCTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "User Instruction"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 2000

        End With
        objSchema.Add(objUserInstruction)

        ' First key part. It is a Code property whose values come from the enumeration lookup
        ' "AppSubsystemLookup", and unlike the other string keys it sets no MaxLength here.
        Dim objSubsystem As New CodePropertyInfo
        With objSubsystem
            .LookupType = LookupEnums.LookupConfigType.EnumerationLookup
            .LookupName = "AppSubsystemLookup"
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"
            .AccessModifier = AccessModifiers.Public

        End With
        objSchema.Add(objSubsystem)

        ' List properties come after all value properties, as the summary above requires for
        ' object-list references.
        Dim objApplicationType As New ListPropertyInfo
        With objApplicationType
            .Name = "ApplicationType"
            .Type = GetType(ApplicationType)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Application Type"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            'Populate Relationship
            .Relationship.TargetCollectionInterface = GetType(ApplicationTypes)
            ' MinOccurs 0 and MaxOccurs 1 allow at most one related ApplicationType, and none is
            ' needed.
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            ' Matches on Subsystem and then Type, which are the first two key parts of this item;
            ' both pairs are flagged DoNotCopy.
            .Relationship.Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.DoNotCopy))
            .Relationship.Add(New RelationshipPair("Type", "Type", True, ValuePropogationFlags.DoNotCopy))

        End With
        objSchema.Add(objApplicationType)

        ' Second related list, reached through ResourceId and not through the composite key.
        Dim objResourceInfo As New ListPropertyInfo
        With objResourceInfo
            .Name = "ResourceInfo"
            .Type = GetType(ApplicationResource)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Resource"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            'Populate Relationship
            .Relationship.TargetCollectionInterface = GetType(ApplicationResources)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            ' Single join on ResourceId, which is declared above as a Long with no range.
            .Relationship.Add(New RelationshipPair("ResourceId", "ResourceId", True, ValuePropogationFlags.DoNotCopy))

        End With
        objSchema.Add(objResourceInfo)

        'Add our new Schema to the Schemas collection
        MyBase.Schemas.Add(objSchema)
        ' The schema is registered just before this line, after all of its properties have been
        ' added; adding a property to objSchema after that registration would fall outside this
        ' setup order.
        _logger.Debug("Exiting InitializeSchema")

    End Sub 'InitializeSchema()

#End Region 'Schema

#Region "Ancillary Classes"

    ''' <summary>
    ''' Return the PropertyDescriptors collection
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Resolves the item type, not the collection type, so the descriptors describe an
        ' ApplicationCode's properties.
        Dim objApiType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationCode))  'we want the static property here. ignore What is in ApplicationCodes
        'make a shared method call
        Dim objMethodInfo As System.Reflection.MethodInfo = objApiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' FlattenHierarchy lets GetMethod also find a public shared PropertyDescriptors declared
        ' on a base class of the item type.
        If objMethodInfo Is Nothing Then
            'return the Typedescriptors properties automatically
            Return System.ComponentModel.TypeDescriptor.GetProperties(objApiType)
        Else
            ' Invoked with no target and no arguments because the method is shared and takes no
            ' parameters; the result is cast to PropertyDescriptorCollection.
            Return CType(objMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If

    End Function 'PropertyDescriptors()

#End Region  '#Region "Ancillary Classes"

End Class 'ApplicationCodes
End Namespace 'Milerel.API.Generated.ApplicationInfo
