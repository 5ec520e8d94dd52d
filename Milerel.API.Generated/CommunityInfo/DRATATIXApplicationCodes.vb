' Holds a strongly typed list of DRATATIXApplicationCode items on top of BusinessObjectCollection
' and describes how those items map to the USR_Y_APP_CODE table. InitializeClass gives the
' collection its default name and namespace and resolves the concrete list and item types through
' App.GetAPITypeForInterface. InitializeSchema then builds the default schema: five key properties
' followed by descriptive, option and audit columns. Loading goes through Fill, which turns five
' key values into Filter criteria before the base load runs, and Find and FindAll apply predicates
' to the result of Expand. The typed Item, Add, Remove and Expand members wrap base calls and cast
' their results to this collection's types.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports System.Runtime.Serialization

Namespace CommunityInfo
    ''' <summary>
    ''' Define your own implementation of the collection here.
    ''' </summary>
    <Serializable()> _
    <Description("DRATATIXApplicationCodes")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class DRATATIXApplicationCodes
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger shared by all instances; every public member writes a debug entry through it,
        ''' usually tagged with BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' None of the constructors does its own setup; each forwards its arguments to the matching
        ''' BusinessObjectCollection constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit ids are only passed on to the base
        ''' constructor; this class neither reads nor stores them.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Lets you set the collection's name and adds to the parent object specified.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' InitializeClass assigns the default name only when Name is empty, so a non-empty
            ' name given here is not replaced by that default.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Helper used by load process.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization constructor required by the Serializable pattern; the base restores
            ' the collection's state from info and context.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Contains code that must run one time only to set up type information 
        ''' related to this class.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' Sets the identity that InitializeSchema and the typed members depend on, so it must
            ' run before the schema is built.
            _logger.Debug("Entering InitializeClass()")

            'Set the default name for the collection
            If Me.Name.Length = 0 Then Me.Name = "DRATATIXApplicationCodes"
            ' Tags the collection with the CommunityInfo namespace value, next to the default name
            ' above.
            Me.MilerelNamespace = NamespaceEnum.CommunityInfo
            '
            'Set the collection type information
            '
            _List = GetType(DRATATIXApplicationCodes)
            ' The list type is resolved through the App interface-to-type mapping, so _ListType
            ' can differ from the declared class if that mapping returns another type.
            _ListType = App.GetAPITypeForInterface(_List)

            '
            'Set the collection Item type information
            '
            _Item = GetType(DRATATIXApplicationCode)
            ' The item type is resolved the same way, and that mapped type is also what
            ' PropertyDescriptors inspects further down.
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Returns a value or reference (a named property that startsWith "Get") on the list
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXApplicationCode
            Get
                ' An out-of-range index returns Nothing rather than throwing. For example, with
                ' Count = 3, indexes 0 to 2 return items, while -1 and 3 both return Nothing.
                If nIndex >= 0 And nIndex < Count Then
                    ' The base item is cast to the typed item. A stored object of another type
                    ' makes CType throw instead of returning Nothing.
                    Return CType(MyBase.Item(nIndex), DRATATIXApplicationCode)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#Region "Find"
        ''' <summary>
        ''' This method returns the first object matching the specified criteria.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of DRATATIXApplicationCode)) As DRATATIXApplicationCode
            ' Find returns the first item that satisfies the predicate, or Nothing when no item
            ' does.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXApplicationCode))")
            ' A null predicate is rejected before Expand runs, so no filtering work is done for
            ' bad input.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Expand first propagates the current filter, then each item is cast and tested in
            ' collection order, and the first hit ends the scan. With items coded A, B, B and a
            ' predicate Code = "B", the first B is returned.
            Return Expand.Select(Of DRATATIXApplicationCode)(Function(obj) CType(obj, DRATATIXApplicationCode)).Where(Function(obj As DRATATIXApplicationCode) Match(CType(obj, DRATATIXApplicationCode))).FirstOrDefault
        End Function
#End Region
#Region "FindAll"
        ''' <summary>
        ''' This method returns all objects matching the specified criteria.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of DRATATIXApplicationCode)) As List(Of DRATATIXApplicationCode)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXApplicationCode))")

            ' FindAll applies the same null check as Find, before Expand is called.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The result is a new List, so adding to or removing from it leaves the collection
            ' unchanged. When nothing matches, it is an empty list, not Nothing.
            Return Expand.Select(Of DRATATIXApplicationCode)(Function(obj) CType(obj, DRATATIXApplicationCode)).Where(Function(obj As DRATATIXApplicationCode) Match(CType(obj, DRATATIXApplicationCode))).ToList
        End Function

#End Region
#Region "Expand and Fill"
        ''' <summary>
        ''' This method propagates the current filter against all objects
        ''' in the collection.
        ''' </summary>
        Public Shadows Function Expand() As DRATATIXApplicationCodes
            ' Shadows the base Expand so callers receive the typed collection; Find and FindAll
            ' depend on this overload.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' CType throws InvalidCastException if the base returns an object that is not a
            ' DRATATIXApplicationCodes.
            Return CType(MyBase.Expand, DRATATIXApplicationCodes)
        End Function

        ''' <summary>
        ''' This method applies the specified filter and propagates
        ''' it against all objects in the collection.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXApplicationCodes
            ' Like the parameterless Expand, but the new filter is handed to the base before
            ' propagation.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), DRATATIXApplicationCodes)
        End Function

        ''' <summary>
        ''' Forwards the append flag to the base Expand unchanged; its effect on existing contents
        ''' is decided there.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXApplicationCodes
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), DRATATIXApplicationCodes)
        End Function

#End Region
#Region "Fill"
        ''' <summary>
        ''' Loads rows by the five key columns declared in InitializeSchema, in key positions 1 to
        ''' 5.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Subsystem As String, ByVal Type As String, ByVal Code As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Subsystem As String,ByVal Type As String,ByVal Code As String)")
            ' Reset clears earlier criteria so they are not combined with the five values added
            ' below.
            Filter.Reset()
            ' Filter names are schema property names, not column names: OrganizationId maps to
            ' ORG_ID, and likewise for the others. Together the five entries cover every property
            ' that has a KeyPosition.
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("Subsystem", Subsystem)
            Filter.Add("Type", Type)
            Filter.Add("Code", Code)
            ' The base Fill runs with the Filter as just set up; this overload adds no loading
            ' logic of its own.
            Fill()
        End Sub
#End Region
        ''' <summary>
        ''' Strongly typed Add method
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As DRATATIXApplicationCode) As Integer
            ' The returned index is the base Count minus one, read after the base Add has run.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXApplicationCode)")
            MyBase.Add(Item)
            ' For example, adding to a collection of 4 items gives a Count of 5, so 4 is returned.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Strongly typed Add method
        ''' </summary>
        Public Overridable Overloads Function Add() As DRATATIXApplicationCode
            ' The base Add creates the new item itself; this overload only casts and returns it.
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' DirectCast throws InvalidCastException if the base returns an object that is not a
            ' DRATATIXApplicationCode.
            Return DirectCast(MyBase.Add, DRATATIXApplicationCode)
        End Function

        ''' <summary>
        ''' Strongly typed Remove method
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXApplicationCode)
            ' Removal is passed straight to the base with the typed argument; no lookup or check
            ' is done here.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXApplicationCode)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Contains code that builds the collection's metadata. The schema
        ''' added here is used as the default schema.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds the default schema from scratch on each call: name, caption, table settings,
            ' then one property-info object per column.
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As Schema = New Schema()
            ' A non-empty strFullName takes precedence over the type-based name.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' With no name passed, the schema takes the list type's full name,
                ' "Milerel.API.Generated.CommunityInfo.DRATATIXApplicationCodes". This fallback
                ' relies on _List having been set in InitializeClass.
                oSchema.Name = _List.FullName
            End If
            ' A non-empty strItemCaption likewise replaces the fixed default caption.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Cmt Y Application Code"
            End If

            '
            'Set schema properties
            '
            oSchema.TableName = "USR_Y_APP_CODE"
            ' UsePrimarySearchGroup is turned on for this schema, and the object below is flagged
            ' as a table, not a view.
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ''''''''''''''''''''''''''''''
            ' add the property information
            ' based on the actual view/table
            Dim prop As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Each block pairs a property Name with its ColumnName and sets its type, caption,
            ' TypeRef and limits; properties enter the schema in the order of the Add calls.
            With prop
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                ' KeyPosition 1 starts the composite key, which continues through Code at position
                ' 5; properties without a KeyPosition are not part of the key.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .MinLength = 0
                ' Organization id has a length range of 0 to 8 and the upper-case rule; the same
                ' limits are repeated for OrganizationUnitId.
                .MaxLength = 8
                .Capitalization = CapitalizationRuleEnum.UpperCase
                ' AccessModifiers is written unqualified here and fully qualified in the later
                ' blocks; both refer to the same imported enum.
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop)

            Dim prop3 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop3
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' OrganizationUnitId uses the same ORG TypeRef as OrganizationId.
                .TypeRef = "ORG"
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop3)

            Dim prop4 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop4
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                ' Subsystem is key position 3, and unlike the other key properties it sets no
                ' Capitalization rule.
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .MinLength = 0
                ' Subsystem is the shortest key field, at most 4 characters.
                .MaxLength = 4
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop4)

            Dim prop5 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop5
                .Name = "Type"
                .ColumnName = "TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Type"
                .IsValueType = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_TYPE"
                .MinLength = 0
                ' Type and Code each allow up to 24 characters and are upper-cased.
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop5)

            Dim prop6 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop6
                .Name = "Code"
                .ColumnName = "CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Code"
                .IsValueType = True
                ' Code is the last key part, at position 5, matching the last filter entry in
                ' Fill.
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop6)

            Dim prop7 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop7
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                ' From Description onward no property sets a KeyPosition, so all the remaining
                ' columns are non-key data.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .MinLength = 0
                .MaxLength = 50
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop7)

            Dim prop8 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With prop8
                .Name = "DisplayOrder"
                .ColumnName = "DISPLAY_ORDER"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                ' DisplayOrder defaults to 0 and is bounded from 0 to 999.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop8)

            Dim prop9 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            With prop9
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                ' ActiveFlag defaults to True, while AvailableToWebFlag below defaults to False.
                .DefaultValue = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop9)

            Dim prop10 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            With prop10
                .Name = "AvailableToWebFlag"
                .ColumnName = "AVAILABLE_TO_WEB_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available To Web Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .DefaultValue = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop10)

            Dim prop11 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop11
                .Name = "Option1"
                .ColumnName = "OPTION_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Option 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The six option columns and the four option columns prefixed Cl all use the
                ' varchar TypeRef with a 0 to 30 length range.
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop11)

            Dim prop12 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop12
                .Name = "Option2"
                .ColumnName = "OPTION_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Option 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop12)

            Dim prop13 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop13
                .Name = "Option3"
                .ColumnName = "OPTION_3"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Option 3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop13)

            Dim prop14 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop14
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The audit user columns ADDOPER and MODOPER allow 20 characters and are
                ' upper-cased.
                .TypeRef = "USER_ID"
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop14)

            Dim prop15 As DateValuePropertyInfo = New DateValuePropertyInfo()
            With prop15
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                ' This default is read once, when the schema is built, and Date drops the time
                ' part, so the stored value is midnight of the server date at that moment.
                .DefaultValue = App.ServerDateTime.Date
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop15)

            Dim prop16 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop16
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop16)

            Dim prop17 As DateValuePropertyInfo = New DateValuePropertyInfo()
            With prop17
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                ' ChangedOn sets no default value, unlike AddedOn.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop17)

            Dim prop18 As LongValuePropertyInfo = New LongValuePropertyInfo()
            With prop18
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                ' The 12-digit maximum exceeds the Integer range, so this literal is typed as
                ' Long, which matches the Int64 property.
                .MaxValue = 999999999999
            End With
            oSchema.Add(prop18)

            Dim prop19 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop19
                .Name = "Option4"
                .ColumnName = "OPTION_4"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Option 4"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop19)

            Dim prop20 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop20
                .Name = "Option5"
                .ColumnName = "OPTION_5"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Option 5"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop20)

            Dim prop21 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop21
                .Name = "Option6"
                .ColumnName = "OPTION_6"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Option 6"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop21)

            Dim prop22 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop22
                .Name = "HelpText"
                .ColumnName = "HELP_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Help Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .MinLength = 0
                ' HelpText is the longest text column, allowing up to 2000 characters.
                .MaxLength = 2000
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop22)

            Dim prop23 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop23
                ' ClOption1 through ClOption4 repeat the settings of Option1 through Option6,
                ' differing only in name, caption and column.
                .Name = "ClOption1"
                .ColumnName = "CL_OPTION_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cl Option 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop23)

            Dim prop24 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop24
                .Name = "ClOption2"
                .ColumnName = "CL_OPTION_2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cl Option 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop24)

            Dim prop25 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop25
                .Name = "ClOption3"
                .ColumnName = "CL_OPTION_3"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cl Option 3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop25)

            Dim prop26 As StringValuePropertyInfo = New StringValuePropertyInfo()
            With prop26
                .Name = "ClOption4"
                .ColumnName = "CL_OPTION_4"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cl Option 4"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .MinLength = 0
                .MaxLength = 30
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(prop26)

            ' The schema is registered only after all properties have been added, so no partial
            ' schema is ever registered.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so binding code can get item properties without having an instance of the
        ''' collection.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Descriptors come from the API type mapped to the item interface, not from
            ' DRATATIXApplicationCode itself, so they follow whatever type that mapping returns.
            Dim oType = App.GetAPITypeForInterface(GetType(DRATATIXApplicationCode))
            Dim t As Type = oType
            ' Looks for a public static PropertyDescriptors on the mapped item type;
            ' FlattenHierarchy also picks up static methods inherited from base types.
            Dim m As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            If m Is Nothing Then
                ' When no such method exists, the descriptors come from TypeDescriptor reflection
                ' over the mapped type.
                Return TypeDescriptor.GetProperties(oType)
            Else
                ' Invoked with Nothing as the target and no arguments because the method is static
                ' and takes no parameters; the result is cast to PropertyDescriptorCollection.
                Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
