' Defines a typed collection of meeting badge configuration detail records that sits over the base
' business-object collection and maps each item onto the MTG_BADGE_CONFIG_DETAIL table.
' InitializeClass records the collection and item interface types and resolves them to
' implementation types. InitializeSchema then builds one Schema that ties each item property to
' its column, type, caption, limits and code lookups. The rest is typed wrappers over the base:
' indexing returns Nothing out of range, and Find and FindAll filter whatever Expand yields.
' Fill(id) narrows the shared Filter to one detail id before loading.
Imports Milerel.API.Core
Imports Milerel.API.Core.ClassDefBase
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace MeetingInfo
''' <summary>
''' ListBindable(True) lets designers offer this class as a list data source, and Serializable goes
''' with the streaming constructor below so instances can be persisted.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("MeetingBadgeConfigDetails")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class MeetingBadgeConfigDetails
Inherits Milerel.API.Core.BusinessObjectCollection
#Region "Logger"
    ''' <summary>
    ''' One logger is shared by every instance of the class, so the Debug lines from all collections
    ''' of this type go to the same named logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region
#Region "Constructors"
    'These constructors are being provided in each class to workaround the AG1312 error.

    Public Sub New()
    End Sub

    'Use this constructor when the ParentObject is not a BusinessObject, IE: it is a Facility or an AppProfile
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' All three identifiers go straight to the base constructor, which owns how they scope the
        ' collection.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    'Use this constructor when the ParentObject is a BusinessObject
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' The given Name reaches the base here; InitializeClass keeps it and only falls back to a
        ' default name when it is empty.
        MyBase.New(Name, ParentObject)

    End Sub
#End Region
#Region "Constructor for Serialization"
    ''' <summary>
    ''' Called by the serializer when rebuilding a streamed instance; it only hands the stored data
    ''' and context to the base constructor.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region "InitializeClass"
    ''' <summary>
    ''' The base calls this to set up the collection; the _List and _Item values set here are what
    ''' InitializeSchema and Add rely on later.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name already supplied through the (Name, ParentObject) constructor is left as is; only
        ' an empty name gets the class name.
        If Me.Name.Length = 0 Then                                                  ' Define a name for the collection.
            Me.Name = "MeetingBadgeConfigDetails"
        End If
        Me.MilerelNamespace = 15
        ' _List must be assigned before _ListType because the next line resolves the
        ' implementation type from it.
        _List = GetType(MeetingBadgeConfigDetails)                                       ' Define List
        _ListType = App.GetAPITypeForInterface(_List)


        _Item = GetType(MeetingBadgeConfigDetail)                                          ' Defines the type of business object that will be created when a new item is added to the collection.
        ' The item interface type is resolved through App in the same way, so the class actually
        ' created for new items comes from App's mapping and not from this file.
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region

#Region "Item"
    ''' <summary>
    ''' Shadows the untyped base indexer so callers get MeetingBadgeConfigDetail without casting,
    ''' and as the Default property it serves collection(i).
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MeetingBadgeConfigDetail
        Get
            ' Valid indexes run from 0 to Count - 1; with three items, index 2 returns the last
            ' one, while 3 or -1 fall through to Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), MeetingBadgeConfigDetail)
            Else
                ' Returns Nothing instead of raising an exception, so callers must check the
                ' result for an index that may be out of range.
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Find"
    ''' <summary>
    ''' Returns the first item that Match accepts, or Nothing when no item does.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As System.Predicate(Of MeetingBadgeConfigDetail)) As MeetingBadgeConfigDetail
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingBadgeConfigDetail))")
        ' A missing predicate is rejected up front with ArgumentNullException; without this check
        ' the lambda below would fail with a less useful NullReferenceException.
        If (Match Is Nothing) Then
            Throw New System.ArgumentNullException("Match")
        End If

        ' Works over the typed Expand() in this class rather than the collection itself; each
        ' element is cast to the item type, tested with Match, and enumeration stops at the first
        ' hit.
        Return Expand.Select(Function(obj) CType(obj, MeetingBadgeConfigDetail)).Where(Function(ByVal obj As MeetingBadgeConfigDetail) Match(obj)).FirstOrDefault
    End Function
#End Region

#Region "FindAll"
    ''' <summary>
    ''' Same search as Find, but every matching item is gathered into a new List, which is empty
    ''' rather than Nothing when nothing matches.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As System.Predicate(Of MeetingBadgeConfigDetail)) As List(Of MeetingBadgeConfigDetail)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingBadgeConfigDetail))")
        If (Match Is Nothing) Then
            Throw New System.ArgumentNullException("Match")
        End If

        ' ToList forces the whole sequence, so the predicate runs once on every item Expand
        ' yields, in the order Expand yields them.
        Return Expand.Select(Function(obj) CType(obj, MeetingBadgeConfigDetail)).Where(Function(ByVal obj As MeetingBadgeConfigDetail) Match(obj)).ToList
    End Function
#End Region

#Region "Expand"
    ''' <summary>
    ''' Each Expand overload only logs and passes its arguments to the base; the base result is
    ''' returned as this collection type so Find and FindAll can work with typed items.
    ''' </summary>
    Public Shadows Function Expand() As MeetingBadgeConfigDetails
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' The given filter is handed to the base Expand unchanged.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingBadgeConfigDetails
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag goes to the base unchanged; what it does to the current contents is decided
    ''' there.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingBadgeConfigDetails
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
#End Region

#Region "Fill"
    ''' <summary>
    ''' Loads the collection by its primary key by setting the shared Filter and then calling the
    ''' parameterless Fill, which reads that Filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MeetingBadgeConfigDetailId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal MeetingBadgeConfigDetailId As Long)")
        ' Reset comes before Add so that conditions left on the Filter by earlier calls are not
        ' carried into this load; reversing the two lines would clear the new condition as well.
        Filter.Reset()
        ' The key is the schema property name MeetingBadgeConfigDetailId, not its column name, and
        ' it must match the Name given to that property in InitializeSchema.
        Filter.Add("MeetingBadgeConfigDetailId", MeetingBadgeConfigDetailId)
        ' The Filter stays as set here after the load, so a later Fill() with no argument would
        ' use the same id condition.
        Fill()
    End Sub
#End Region

#Region "Add"
    ''' <summary>
    ''' Returns Count - 1 read after the base add, which is the last index; with two items before
    ''' the call it returns 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item as MeetingBadgeConfigDetail) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingBadgeConfigDetail)")
        MyBase.Add(Item)
        Return Me.Count-1

   End Function

    ''' <summary>
    ''' Lets the base create and add a new item of the type chosen in InitializeClass and hands it
    ''' back typed, so the caller can fill in its properties.
    ''' </summary>
    Public Overridable Shadows Function Add() As MeetingBadgeConfigDetail
        _logger.Debug(BusinessContext, "Executing Add()")
        Return MyBase.Add()
    End Function
#End Region

#Region "Remove"
    ''' <summary>
    ''' Passes the typed item to the base Remove; the base decides how an item that is not in the
    ''' collection is handled.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As MeetingBadgeConfigDetail)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingBadgeConfigDetail)")
        MyBase.Remove(Item)
    End Sub
#End Region

#Region "InitializeSchema"
    ''' <summary>
    ''' Builds the column map for the item type; both optional arguments fall back to defaults when
    ''' they are null or empty.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schema As Schema = New Schema


        ' The fallback uses _List, so InitializeClass must have run before this method or
        ' _List.FullName has nothing to read.
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Meeting Badge Config Detail"
        End If
        ' Every property below maps onto a column of this one table.
        schema.TableName = "MTG_BADGE_CONFIG_DETAIL"
        ' The DatabaseObjectType setting below marks the source as a table rather than some other
        ' database object.
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        
        ' AddedBy and AddedOn are both required; AddedBy holds 0 to 20 non-Unicode characters of
        ' the USER_ID type.
        Dim propertyAddedBy As New Milerel.API.Core.StringValuePropertyInfo
        With propertyAddedBy
            propertyAddedBy.Name = "AddedBy"
            propertyAddedBy.ColumnName = "ADDOPER"
            propertyAddedBy.Type = GetType(String)
            propertyAddedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyAddedBy.Caption = "Added By"
            propertyAddedBy.IsValueType = True
            propertyAddedBy.IsRequired = True
            propertyAddedBy.IsNumberGeneratedUpfront = False
            propertyAddedBy.Unicode = False
            propertyAddedBy.TypeRef = "USER_ID"
            propertyAddedBy.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyAddedBy.MinLength = 0
            propertyAddedBy.MaxLength = 20

        End With
        schema.Add(propertyAddedBy)

        
        ' Date properties carry no length or value limits here; only the type reference datetime
        ' and the required flag limit them.
        Dim propertyAddedOn As New Milerel.API.Core.DateValuePropertyInfo
        With propertyAddedOn
            propertyAddedOn.Name = "AddedOn"
            propertyAddedOn.ColumnName = "ADDDATE"
            propertyAddedOn.Type = GetType(Date)
            propertyAddedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyAddedOn.Caption = "Added On"
            propertyAddedOn.IsValueType = True
            propertyAddedOn.IsRequired = True
            propertyAddedOn.IsNumberGeneratedUpfront = False
            propertyAddedOn.Unicode = False
            propertyAddedOn.TypeRef = "datetime"
            propertyAddedOn.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(propertyAddedOn)

        
        ' Each YES_NO flag in this schema (Bold, DisplayForInternationalOnly, DisplayOnWeb,
        ' Italics, Required) is an optional Boolean that defaults to False.
        Dim propertyBoldFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With propertyBoldFlag
            propertyBoldFlag.Name = "BoldFlag"
            propertyBoldFlag.ColumnName = "BOLD_FLAG"
            propertyBoldFlag.Type = GetType(Boolean)
            propertyBoldFlag.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyBoldFlag.Caption = "Bold"
            propertyBoldFlag.IsValueType = True
            propertyBoldFlag.IsNumberGeneratedUpfront = False
            propertyBoldFlag.Unicode = False
            propertyBoldFlag.TypeRef = "YES_NO"
            propertyBoldFlag.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyBoldFlag.DefaultValue = False
        End With
        schema.Add(propertyBoldFlag)

        
        ' ChangedBy and ChangedOn mirror AddedBy and AddedOn but omit IsRequired, so a record can
        ' exist with no change stamp.
        Dim propertyChangedBy As New Milerel.API.Core.StringValuePropertyInfo
        With propertyChangedBy
            propertyChangedBy.Name = "ChangedBy"
            propertyChangedBy.ColumnName = "MODOPER"
            propertyChangedBy.Type = GetType(String)
            propertyChangedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyChangedBy.Caption = "Changed By"
            propertyChangedBy.IsValueType = True
            propertyChangedBy.IsNumberGeneratedUpfront = False
            propertyChangedBy.Unicode = False
            propertyChangedBy.TypeRef = "USER_ID"
            propertyChangedBy.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyChangedBy.MinLength = 0
            propertyChangedBy.MaxLength = 20

        End With
        schema.Add(propertyChangedBy)

        
        Dim propertyChangedOn As New Milerel.API.Core.DateValuePropertyInfo
        With propertyChangedOn
            propertyChangedOn.Name = "ChangedOn"
            propertyChangedOn.ColumnName = "MODDATE"
            propertyChangedOn.Type = GetType(Date)
            propertyChangedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyChangedOn.Caption = "Changed On"
            propertyChangedOn.IsValueType = True
            propertyChangedOn.IsNumberGeneratedUpfront = False
            propertyChangedOn.Unicode = False
            propertyChangedOn.TypeRef = "datetime"
            propertyChangedOn.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(propertyChangedOn)

        
        ' ConcurrencyId is required, like the key, and limited to the same 0 to 999,999,999,999
        ' range.
        Dim propertyConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
        With propertyConcurrencyId
            propertyConcurrencyId.Name = "ConcurrencyId"
            propertyConcurrencyId.ColumnName = "CONCURRENCY_ID"
            propertyConcurrencyId.Type = GetType(Long)
            propertyConcurrencyId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyConcurrencyId.Caption = "Concurrency Id"
            propertyConcurrencyId.IsValueType = True
            propertyConcurrencyId.IsRequired = True
            propertyConcurrencyId.IsNumberGeneratedUpfront = False
            propertyConcurrencyId.Unicode = False
            propertyConcurrencyId.TypeRef = "CONCURRENCY_ID"
            propertyConcurrencyId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyConcurrencyId.MinValue = CType(0, Long)
            propertyConcurrencyId.MaxValue = 999999999999
        End With
        schema.Add(propertyConcurrencyId)

        
        ' Delimiter is optional, with MaxLength 1 and type reference char, so it holds at most a
        ' single character.
        Dim propertyDelimiter As New Milerel.API.Core.StringValuePropertyInfo
        With propertyDelimiter
            propertyDelimiter.Name = "Delimiter"
            propertyDelimiter.ColumnName = "DELIMITER"
            propertyDelimiter.Type = GetType(String)
            propertyDelimiter.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyDelimiter.Caption = "Delimiter"
            propertyDelimiter.IsValueType = True
            propertyDelimiter.IsNumberGeneratedUpfront = False
            propertyDelimiter.Unicode = False
            propertyDelimiter.TypeRef = "char"
            propertyDelimiter.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyDelimiter.MinLength = 0
            propertyDelimiter.MaxLength = 1

        End With
        schema.Add(propertyDelimiter)

        
        ' The property name keeps the Flag suffix while DisplayOnWeb below drops it, even though
        ' both columns end in FLAG; code must use the Name given here.
        Dim propertyDisplayForInternationalOnlyFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With propertyDisplayForInternationalOnlyFlag
            propertyDisplayForInternationalOnlyFlag.Name = "DisplayForInternationalOnlyFlag"
            propertyDisplayForInternationalOnlyFlag.ColumnName = "DISPLAY_FOR_INTERNATIONAL_ONLY_FLAG"
            propertyDisplayForInternationalOnlyFlag.Type = GetType(Boolean)
            propertyDisplayForInternationalOnlyFlag.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyDisplayForInternationalOnlyFlag.Caption = "Display For International Only"
            propertyDisplayForInternationalOnlyFlag.IsValueType = True
            propertyDisplayForInternationalOnlyFlag.IsNumberGeneratedUpfront = False
            propertyDisplayForInternationalOnlyFlag.Unicode = False
            propertyDisplayForInternationalOnlyFlag.TypeRef = "YES_NO"
            propertyDisplayForInternationalOnlyFlag.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyDisplayForInternationalOnlyFlag.DefaultValue = False
        End With
        schema.Add(propertyDisplayForInternationalOnlyFlag)

        
        Dim propertyDisplayOnWeb As New Milerel.API.Core.BooleanValuePropertyInfo
        With propertyDisplayOnWeb
            propertyDisplayOnWeb.Name = "DisplayOnWeb"
            propertyDisplayOnWeb.ColumnName = "DISPLAY_ON_WEB_FLAG"
            propertyDisplayOnWeb.Type = GetType(Boolean)
            propertyDisplayOnWeb.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyDisplayOnWeb.Caption = "Display on Web"
            propertyDisplayOnWeb.IsValueType = True
            propertyDisplayOnWeb.IsNumberGeneratedUpfront = False
            propertyDisplayOnWeb.Unicode = False
            propertyDisplayOnWeb.TypeRef = "YES_NO"
            propertyDisplayOnWeb.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyDisplayOnWeb.DefaultValue = False
        End With
        schema.Add(propertyDisplayOnWeb)

        
        ' FieldCaptionOnScreen is required with MaxLength 24, and unlike the other string
        ' properties it sets no MinLength.
        Dim propertyFieldCaptionOnScreen As New Milerel.API.Core.StringValuePropertyInfo
        With propertyFieldCaptionOnScreen
            propertyFieldCaptionOnScreen.Name = "FieldCaptionOnScreen"
            propertyFieldCaptionOnScreen.ColumnName = "FIELD_CAPTION_ON_SCREEN"
            propertyFieldCaptionOnScreen.Type = GetType(String)
            propertyFieldCaptionOnScreen.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyFieldCaptionOnScreen.Caption = "Field Caption on Screen"
            propertyFieldCaptionOnScreen.IsValueType = True
            propertyFieldCaptionOnScreen.IsRequired = True
            propertyFieldCaptionOnScreen.IsNumberGeneratedUpfront = False
            propertyFieldCaptionOnScreen.Unicode = False
            propertyFieldCaptionOnScreen.TypeRef = "varchar"
            propertyFieldCaptionOnScreen.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyFieldCaptionOnScreen.MaxLength = 24

        End With
        schema.Add(propertyFieldCaptionOnScreen)

        
        Dim propertyItalicsFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With propertyItalicsFlag
            propertyItalicsFlag.Name = "ItalicsFlag"
            propertyItalicsFlag.ColumnName = "ITALICS_FLAG"
            propertyItalicsFlag.Type = GetType(Boolean)
            propertyItalicsFlag.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyItalicsFlag.Caption = "Italics"
            propertyItalicsFlag.IsValueType = True
            propertyItalicsFlag.IsNumberGeneratedUpfront = False
            propertyItalicsFlag.Unicode = False
            propertyItalicsFlag.TypeRef = "YES_NO"
            propertyItalicsFlag.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyItalicsFlag.DefaultValue = False
        End With
        schema.Add(propertyItalicsFlag)

        
        ' MeetingBadgeConfigDetailId is the only property with a KeyPosition, so it alone forms
        ' the key that Fill(id) filters on.
        Dim propertyMeetingBadgeConfigDetailId As New Milerel.API.Core.LongValuePropertyInfo
        With propertyMeetingBadgeConfigDetailId
            propertyMeetingBadgeConfigDetailId.Name = "MeetingBadgeConfigDetailId"
            propertyMeetingBadgeConfigDetailId.ColumnName = "MTG_BADGE_CONFIG_DETAIL_ID"
            propertyMeetingBadgeConfigDetailId.Type = GetType(Long)
            propertyMeetingBadgeConfigDetailId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyMeetingBadgeConfigDetailId.Caption = "Meeting Badge Config Detail Id"
            ' Auto-numbered, and unlike every other property here the number is generated up
            ' front.
            propertyMeetingBadgeConfigDetailId.IsAutoNumbered = True
            propertyMeetingBadgeConfigDetailId.IsValueType = True
            propertyMeetingBadgeConfigDetailId.IsRequired = True
            ' Only the update case is marked read-only, so the id can be set when a record is
            ' inserted but not changed afterwards.
            propertyMeetingBadgeConfigDetailId.IsReadOnly.OnUpdate = True
            propertyMeetingBadgeConfigDetailId.KeyPosition = 1
            propertyMeetingBadgeConfigDetailId.IsNumberGeneratedUpfront = True
            propertyMeetingBadgeConfigDetailId.Unicode = False
            propertyMeetingBadgeConfigDetailId.TypeRef = "NUMERIC_ID"
            propertyMeetingBadgeConfigDetailId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyMeetingBadgeConfigDetailId.MinValue = CType(0, Long)
            propertyMeetingBadgeConfigDetailId.MaxValue = 999999999999
        End With
        schema.Add(propertyMeetingBadgeConfigDetailId)

        
        ' The master id is required and uses the same NUMERIC_ID type and range as the key, but it
        ' is neither auto-numbered nor part of the key.
        Dim propertyMeetingBadgeConfigMasterId As New Milerel.API.Core.LongValuePropertyInfo
        With propertyMeetingBadgeConfigMasterId
            propertyMeetingBadgeConfigMasterId.Name = "MeetingBadgeConfigMasterId"
            propertyMeetingBadgeConfigMasterId.ColumnName = "MTG_BADGE_CONFIG_MASTER_ID"
            propertyMeetingBadgeConfigMasterId.Type = GetType(Long)
            propertyMeetingBadgeConfigMasterId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyMeetingBadgeConfigMasterId.Caption = "Meeting Badge Config Master Id"
            propertyMeetingBadgeConfigMasterId.IsValueType = True
            propertyMeetingBadgeConfigMasterId.IsRequired = True
            propertyMeetingBadgeConfigMasterId.IsNumberGeneratedUpfront = False
            propertyMeetingBadgeConfigMasterId.Unicode = False
            propertyMeetingBadgeConfigMasterId.TypeRef = "NUMERIC_ID"
            propertyMeetingBadgeConfigMasterId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyMeetingBadgeConfigMasterId.MinValue = CType(0, Long)
            propertyMeetingBadgeConfigMasterId.MaxValue = 999999999999
        End With
        schema.Add(propertyMeetingBadgeConfigMasterId)

        
        ' RequiredFlag is a stored value of each detail row; it is separate from the IsRequired
        ' settings that describe the schema itself.
        Dim propertyRequiredFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With propertyRequiredFlag
            propertyRequiredFlag.Name = "RequiredFlag"
            propertyRequiredFlag.ColumnName = "REQUIRED_FLAG"
            propertyRequiredFlag.Type = GetType(Boolean)
            propertyRequiredFlag.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            propertyRequiredFlag.Caption = "Required"
            propertyRequiredFlag.IsValueType = True
            propertyRequiredFlag.IsNumberGeneratedUpfront = False
            propertyRequiredFlag.Unicode = False
            propertyRequiredFlag.TypeRef = "YES_NO"
            propertyRequiredFlag.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyRequiredFlag.DefaultValue = False
        End With
        schema.Add(propertyRequiredFlag)

        
        ' Code properties take their valid values from the AppCodeLookup lookup; BadgeFieldCode is
        ' required and has no default.
        Dim propertyBadgeFieldCode As New Milerel.API.Core.CodePropertyInfo
        With propertyBadgeFieldCode
            propertyBadgeFieldCode.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
            propertyBadgeFieldCode.LookupName = "AppCodeLookup"
            propertyBadgeFieldCode.Name = "BadgeFieldCode"
            propertyBadgeFieldCode.ColumnName = "BADGE_FIELD_CODE"
            propertyBadgeFieldCode.Type = GetType(String)
            propertyBadgeFieldCode.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            propertyBadgeFieldCode.Caption = "Badge Field"
            propertyBadgeFieldCode.IsValueType = True
            propertyBadgeFieldCode.IsRequired = True
            propertyBadgeFieldCode.Unicode = False
            propertyBadgeFieldCode.TypeRef = "CODE_CODE"
            propertyBadgeFieldCode.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            ' Each code property passes Subsystem MTG and its own Type value, here BADGE_FIELD,
            ' which selects the list the lookup uses.
            propertyBadgeFieldCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG", False))
            propertyBadgeFieldCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "BADGE_FIELD", False))

        End With
        schema.Add(propertyBadgeFieldCode)

        
        ' FontSizeCode and FontTypeCode are optional codes with defaults, while LineNumberCode and
        ' PositionCode are required with none.
        Dim propertyFontSizeCode As New Milerel.API.Core.CodePropertyInfo
        With propertyFontSizeCode
            propertyFontSizeCode.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
            propertyFontSizeCode.LookupName = "AppCodeLookup"
            propertyFontSizeCode.Name = "FontSizeCode"
            propertyFontSizeCode.ColumnName = "FONT_SIZE_CODE"
            propertyFontSizeCode.Type = GetType(String)
            propertyFontSizeCode.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            propertyFontSizeCode.Caption = "Font Size"
            propertyFontSizeCode.IsValueType = True
            propertyFontSizeCode.Unicode = False
            propertyFontSizeCode.TypeRef = "CODE_CODE"
            propertyFontSizeCode.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyFontSizeCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG", False))
            propertyFontSizeCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FONT_SIZE", False))
            ' The default is the code string "16", not a number, because the property type is
            ' String.
            propertyFontSizeCode.DefaultValue = "16"

        End With
        schema.Add(propertyFontSizeCode)

        
        ' Looks up the FONT_TYPE list and defaults to the code ARIAL when no value is given.
        Dim propertyFontTypeCode As New Milerel.API.Core.CodePropertyInfo
        With propertyFontTypeCode
            propertyFontTypeCode.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
            propertyFontTypeCode.LookupName = "AppCodeLookup"
            propertyFontTypeCode.Name = "FontTypeCode"
            propertyFontTypeCode.ColumnName = "FONT_TYPE_CODE"
            propertyFontTypeCode.Type = GetType(String)
            propertyFontTypeCode.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            propertyFontTypeCode.Caption = "Font Type"
            propertyFontTypeCode.IsValueType = True
            propertyFontTypeCode.Unicode = False
            propertyFontTypeCode.TypeRef = "CODE_CODE"
            propertyFontTypeCode.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyFontTypeCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG", False))
            propertyFontTypeCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FONT_TYPE", False))
            propertyFontTypeCode.DefaultValue = "ARIAL"

        End With
        schema.Add(propertyFontTypeCode)

        
        ' Required code filtered to the LINE_NUMBER list of the MTG subsystem.
        Dim propertyLineNumberCode As New Milerel.API.Core.CodePropertyInfo
        With propertyLineNumberCode
            propertyLineNumberCode.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
            propertyLineNumberCode.LookupName = "AppCodeLookup"
            propertyLineNumberCode.Name = "LineNumberCode"
            propertyLineNumberCode.ColumnName = "LINE_NUMBER_CODE"
            propertyLineNumberCode.Type = GetType(String)
            propertyLineNumberCode.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            propertyLineNumberCode.Caption = "Line Number"
            propertyLineNumberCode.IsValueType = True
            propertyLineNumberCode.IsRequired = True
            propertyLineNumberCode.Unicode = False
            propertyLineNumberCode.TypeRef = "CODE_CODE"
            propertyLineNumberCode.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyLineNumberCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG", False))
            propertyLineNumberCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "LINE_NUMBER", False))

        End With
        schema.Add(propertyLineNumberCode)

        
        ' Required code filtered to the POSITION list of the MTG subsystem.
        Dim propertyPositionCode As New Milerel.API.Core.CodePropertyInfo
        With propertyPositionCode
            propertyPositionCode.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
            propertyPositionCode.LookupName = "AppCodeLookup"
            propertyPositionCode.Name = "PositionCode"
            propertyPositionCode.ColumnName = "POSITION_CODE"
            propertyPositionCode.Type = GetType(String)
            propertyPositionCode.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            propertyPositionCode.Caption = "Position"
            propertyPositionCode.IsValueType = True
            propertyPositionCode.IsRequired = True
            propertyPositionCode.Unicode = False
            propertyPositionCode.TypeRef = "CODE_CODE"
            propertyPositionCode.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            propertyPositionCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG", False))
            propertyPositionCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "POSITION", False))

        End With
        schema.Add(propertyPositionCode)


        ' The schema is registered only after all its properties have been added, so nothing sees
        ' a partly built schema through Schemas.
        MyBase.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region

#Region "PropertyDescriptors"
    ''' <summary>
    ''' Shared, so it can describe the item properties for binding without a collection instance.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Resolves the item interface through App, so the result describes whatever class App maps
        ' MeetingBadgeConfigDetail to.
        Dim PropertyHost As Type = App.GetAPITypeForInterface(GetType(MeetingBadgeConfigDetail))
        ' Looks for a public static PropertyDescriptors method, including inherited ones through
        ' FlattenHierarchy; if several overloads share that name, GetMethod throws
        ' AmbiguousMatchException.
        Dim _method As System.Reflection.MethodInfo = PropertyHost.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
        ' With no such method, the standard TypeDescriptor reflection over the implementation type
        ' supplies the descriptors instead.
        If _method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(PropertyHost)

        Else
            ' Invoke passes no instance and no arguments, so the method found must be static and
            ' take no parameters, or the call throws.
            Return DirectCast(_method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
#End Region

End Class
End Namespace
