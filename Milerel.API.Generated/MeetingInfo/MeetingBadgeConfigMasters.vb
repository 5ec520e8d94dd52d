' Defines a typed collection of MeetingBadgeConfigMaster business objects on top of
' BusinessObjectCollection and maps each item to columns of the MTG_BADGE_CONFIG_MASTER table.
' InitializeClass records the collection and item types and resolves their API types through
' App.GetAPITypeForInterface. InitializeSchema then builds the column metadata the base class is
' given: keys, lengths, defaults and one code lookup. The typed Item, Find, FindAll, Expand, Add
' and Remove members wrap the base versions and cast results to the badge types. Fill(Id) loads by
' primary key by rewriting the instance Filter before calling the base Fill.
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace MeetingInfo

''' <summary>
''' Serializable lets instances go through .NET serialization, and Bindable and ListBindable mark
''' the class as a data-binding source. The Description text equals the default Name that
''' InitializeClass assigns.
''' </summary>
<Serializable()>
<ComponentModel.Description("MeetingBadgeConfigMasters")>
<ComponentModel.Bindable(True)>
<ComponentModel.ListBindable(True)>
Public Class MeetingBadgeConfigMasters
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by all instances. It records entry and exit of initialization and each
    ''' public call, passing BusinessContext where an instance is available.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Initializes a new instance of the <see cref="MeetingBadgeConfigMasters"/> class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="MeetingBadgeConfigMasters"/> class.
    ''' </summary>
    ''' <param name="UserId">The user identifier.</param>
    ''' <param name="OrgId">The org identifier.</param>
    ''' <param name="OrgUnitId">The org unit identifier.</param>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' The user, organization and organization unit identifiers go straight to the base class;
        ' this class stores nothing itself.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="MeetingBadgeConfigMasters"/> class.
    ''' </summary>
    ''' <param name="Name">The name.</param>
    ''' <param name="ParentObject">The parent object.</param>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' A non-empty Name passed here survives InitializeClass, which only fills in the default
        ' when Name is empty.
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="MeetingBadgeConfigMasters"/> class.
    ''' </summary>
    ''' <param name="info">The information.</param>
    ''' <param name="context">The context.</param>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This has the constructor signature .NET serialization uses for custom deserialization;
        ' all state restoration is left to the base.
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Initializes the class.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty Name is replaced, so a caller-supplied name from the Name/ParentObject
        ' constructor is kept.
        If Me.Name.Length = 0 Then Me.Name = "MeetingBadgeConfigMasters"
        Me.MilerelNamespace = NamespaceEnum.MeetingInfo
        ' _List and _Item hold the declared collection and item types, and the _ListType and
        ' _ItemType values below come from App.GetAPITypeForInterface. InitializeSchema falls back
        ' to _List.FullName for the schema name, so _List must be set before a schema is built
        ' without an explicit name.
        _List = GetType(MeetingBadgeConfigMasters)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(MeetingBadgeConfigMaster)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Gets the <see cref="MeetingBadgeConfigMaster"/> at the specified index.
    ''' </summary>
    ''' <value>
    ''' The <see cref="MeetingBadgeConfigMaster"/>.
    ''' </value>
    ''' <param name="nIndex">Index of the n.</param>
    ''' <returns></returns>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MeetingBadgeConfigMaster
        Get
            ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 0
            ' to 2 return items, while -1 or 3 return Nothing, so callers must check the result.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' DirectCast raises InvalidCastException if the stored element is not a
                ' MeetingBadgeConfigMaster.
                Return DirectCast(MyBase.Item(nIndex), MeetingBadgeConfigMaster)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Finds the specified match.
    ''' </summary>
    ''' <param name="Match">The match.</param>
    ''' <returns></returns>
    Public Shadows Function Find(ByVal Match As Predicate(Of MeetingBadgeConfigMaster)) As MeetingBadgeConfigMaster
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MeetingBadgeConfigMaster))")
        ' A null predicate is rejected with ArgumentNullException before Expand is called.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the collection returned by Expand() rather than over this instance
        ' directly, so the results are drawn from that expanded collection.
        Dim coll As MeetingBadgeConfigMasters = Expand()
        ' Returns the first element, in collection order, for which Match returns True. It returns
        ' Nothing when nothing matches or the expanded collection is empty. Each element is cast
        ' first, so a non-badge element raises InvalidCastException.
        Return coll.Select(Function(obj) DirectCast(obj, MeetingBadgeConfigMaster)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Finds all.
    ''' </summary>
    ''' <param name="Match">The match.</param>
    ''' <returns></returns>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of MeetingBadgeConfigMaster)) As List(Of MeetingBadgeConfigMaster)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingBadgeConfigMaster))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' FindAll follows the same path as Find, but every matching item goes into a new List in
        ' collection order. When nothing matches, the result is an empty list rather than Nothing.
        Dim coll As MeetingBadgeConfigMasters = Expand()
        Return coll.Select(Function(obj) DirectCast(obj, MeetingBadgeConfigMaster)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Expands this instance.
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Function Expand() As MeetingBadgeConfigMasters
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Shadows the base Expand only to cast its result back to this collection type. DirectCast
        ' requires the base to return a MeetingBadgeConfigMasters instance.
        Return DirectCast(MyBase.Expand(), MeetingBadgeConfigMasters)
    End Function

    ''' <summary>
    ''' Expands the specified new filter.
    ''' </summary>
    ''' <param name="newFilter">The new filter.</param>
    ''' <returns></returns>
    Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingBadgeConfigMasters
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' The filter is passed through unchanged; only the return type differs from the base call.
        Return DirectCast(MyBase.Expand(newFilter), MeetingBadgeConfigMasters)
    End Function

    ''' <summary>
    ''' Expands the specified new filter.
    ''' </summary>
    ''' <param name="newFilter">The new filter.</param>
    ''' <param name="append">if set to <c>true</c> [append].</param>
    ''' <returns></returns>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingBadgeConfigMasters
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag goes to the base as is, and the result is cast to this collection type.
        Return DirectCast(MyBase.Expand(newFilter, append), MeetingBadgeConfigMasters)
    End Function

    Public Overridable Overloads Sub Fill(ByVal MeetingBadgeConfigMasterId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MeetingBadgeConfigMasterId As Long)")
        ' Reset clears earlier criteria first, so the load depends on this id alone. Without it,
        ' previous entries would stay in the Filter alongside the new one.
        Me.Filter.Reset()
        ' The id is stored as text under the property name, so 1052 becomes "1052". The Filter is
        ' instance state, so it still holds this single criterion after Fill returns.
        Me.Filter.Add("MeetingBadgeConfigMasterId", CStr(MeetingBadgeConfigMasterId))
        ' The parameterless base Fill runs only after the Filter is prepared; reversing these
        ' steps would fill with the old criteria.
        Me.Fill()
    End Sub

    ''' <summary>
    ''' Adds the specified <see cref="MeetingBadgeConfigMaster"/> to the collection.
    ''' </summary>
    ''' <param name="Item">The <see cref="MeetingBadgeConfigMaster"/> to be added.</param>
    ''' <returns></returns>
    Public Overridable Shadows Function Add(ByVal Item As MeetingBadgeConfigMaster) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingBadgeConfigMaster)")
        ' The return value is derived from Count after the call. With 2 items beforehand, Count
        ' becomes 3 and 2 is returned, which matches the new item's index only when the base
        ' appends at the end.
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Creates and adds a new <see cref="MeetingBadgeConfigMaster"/> to the collections.
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Shadows Function Add() As MeetingBadgeConfigMaster
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates and adds the item, and the cast hands callers a typed
        ' MeetingBadgeConfigMaster to populate.
        Return DirectCast(MyBase.Add(), MeetingBadgeConfigMaster)
    End Function

    ''' <summary>
    ''' Removes the specified <see cref="MeetingBadgeConfigMaster"/> to the collection.
    ''' </summary>
    ''' <param name="Item">The <see cref="MeetingBadgeConfigMaster"/> to be removed.</param>
    Public Overridable Sub Remove(ByVal Item As MeetingBadgeConfigMaster)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingBadgeConfigMaster)")
        ' Only the typed signature is added here; removal itself is done by the base.
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Initializes the schema.
    ''' </summary>
    ''' <param name="strFullName">Full name of the string.</param>
    ''' <param name="strItemCaption">The string item caption.</param>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schema As New Schema
        ' An explicit full name or caption wins. Otherwise the name falls back to _List.FullName,
        ' set in InitializeClass, and the caption falls back to a fixed display text.
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Meeting Badge Config Master"
        End If
        ' Every property added below maps to a column of this single table. UsePrimarySearchGroup
        ' and DatabaseObjectType are recorded for the base to use.
        schema.TableName = "MTG_BADGE_CONFIG_MASTER"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        Dim pi As StringValuePropertyInfo

        ' Each entry pairs a business property name with its column, .NET type, caption and
        ' TypeRef domain. Every block starts from a New instance rather than reusing the previous
        ' one.
        pi = New StringValuePropertyInfo()
        With pi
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
            .MinLength = 0
            ' AddedBy is required, and its text is bounded to 0 to 20 characters; ChangedBy below
            ' uses the same USER_ID bounds.
            .MaxLength = 20

        End With
        schema.Add(pi)

        Dim pdi As DateValuePropertyInfo
        pdi = New DateValuePropertyInfo()
        With pdi
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

        End With
        ' AddedBy and AddedOn set IsRequired, whereas ChangedBy and ChangedOn below do not.
        schema.Add(pdi)

        pi = New StringValuePropertyInfo()
        With pi
            .Name = "BadgeConfigurationCode"
            .ColumnName = "BADGE_CONFIGURATION_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Badge Configuration"
            .IsValueType = True
            .IsRequired = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The badge configuration code allows up to 24 characters and shares the PRODUCT_CODE
            ' TypeRef.
            .MaxLength = 24

        End With
        schema.Add(pi)

        pi = New StringValuePropertyInfo()
        With pi
            .Name = "BadgeDescription"
            .ColumnName = "BADGE_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Badge Description"
            .IsValueType = True
            .IsRequired = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50

        End With
        schema.Add(pi)

        pi = New StringValuePropertyInfo()
        With pi
            .Name = "BadgeFormat"
            .ColumnName = "BADGE_FORMAT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Badge Format"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' BadgeFormat is the only text property here with no IsRequired and no MinLength or
            ' MaxLength; its TypeRef is varchar(max).
            .TypeRef = "varchar(max)"
            .AccessModifier = AccessModifiers.Public


        End With
        schema.Add(pi)

        pi = New StringValuePropertyInfo()
        With pi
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
        schema.Add(pi)

        pdi = New DateValuePropertyInfo()
        With pdi
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

        End With
        schema.Add(pdi)

        Dim pli As LongValuePropertyInfo
        pli = New LongValuePropertyInfo()
        With pli
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            ' 999999999999 is twelve nines, beyond the Integer range, so both ConcurrencyId and
            ' the key are typed as Long.
            .MaxValue = 999999999999

        End With
        schema.Add(pli)

        Dim pbi As BooleanValuePropertyInfo
        pbi = New BooleanValuePropertyInfo
        With pbi
            .Name = "DefaultFlag"
            .ColumnName = "DEFAULT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Default"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' Each of the four YES_NO flags defaults to False and none is marked required.
            .DefaultValue = False


        End With
        schema.Add(pbi)

        pbi = New BooleanValuePropertyInfo
        With pbi
            .Name = "DisplayBadgeOnWebFlag"
            .ColumnName = "DISPLAY_BADGE_ON_WEB_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Display Badge On Web"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False


        End With
        schema.Add(pbi)

        pbi = New BooleanValuePropertyInfo
        With pbi
            .Name = "DisplayLogoFlag"
            .ColumnName = "DISPLAY_LOGO_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Display Logo"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False


        End With
        schema.Add(pbi)

        pbi = New BooleanValuePropertyInfo
        With pbi
            .Name = "DisplayRegistrantPhotoFlag"
            .ColumnName = "DISPLAY_REGISTRANT_PHOTO_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Display Registrant Photo"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False


        End With
        schema.Add(pbi)

        pli = New LongValuePropertyInfo()
        With pli
            .Name = "MeetingBadgeConfigMasterId"
            .ColumnName = "MTG_BADGE_CONFIG_MASTER_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Meeting Badge Config Master Id"
            ' This is the primary key, at KeyPosition 1. It is auto-numbered with
            ' IsNumberGeneratedUpfront set and is flagged read-only on update. Unlike
            ' ConcurrencyId, it sets no MinValue.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxValue = 999999999999

        End With
        schema.Add(pli)

        pi = New StringValuePropertyInfo()
        With pi
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Org Id"
            .IsValueType = True
            .IsRequired = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' OrganizationId and OrganizationUnitId are required, share TypeRef ORG, and set no
            ' length bounds.
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public


        End With
        schema.Add(pi)

        pi = New StringValuePropertyInfo()
        With pi
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public


        End With
        schema.Add(pi)

        Dim picd As CodePropertyInfo
        picd = New CodePropertyInfo
        With picd
            ' BadgeSizeCode is the only code property. It is resolved through the AppCodeLookup of
            ' type AppCode rather than stored as plain text.
            .LookupType = LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "BadgeSizeCode"
            .ColumnName = "BADGE_SIZE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Badge Size"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' These two parameters narrow the lookup to subsystem MTG and type BADGE_SIZE; both
            ' pass False as the third argument.
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "BADGE_SIZE", False))

        End With
        schema.Add(picd)

        ' The schema is registered only after all fourteen properties have been added, and each
        ' call appends one more schema to Schemas.
        Me.Schemas.Add(schema)


        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Gets the property descriptors.
    ''' </summary>
    ''' <returns></returns>
    Public Overloads Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        ' The concrete item type is resolved the same way as in InitializeClass, so the
        ' descriptors describe the API type rather than the declared interface.
        Dim BusinessObjectType As Type = App.GetAPITypeForInterface(GetType(MeetingBadgeConfigMaster))
        ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method
        ' declared on a base class of the item type.
        Dim sharedMethod = BusinessObjectType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        If sharedMethod Is Nothing Then
            ' If no such method exists, this falls back to the standard TypeDescriptor properties
            ' of the item type.
            Return System.ComponentModel.TypeDescriptor.GetProperties(BusinessObjectType)
        End If
        ' The static method is invoked with no target and no arguments. Its result is cast, so any
        ' other return type raises InvalidCastException.
        Return DirectCast(sharedMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function
End Class


End Namespace
