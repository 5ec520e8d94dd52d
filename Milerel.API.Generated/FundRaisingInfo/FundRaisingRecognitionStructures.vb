' Wraps a base business-object collection as a typed list of fundraising recognition structure
' items, each keyed by organization, organization unit and recognition structure code.
' InitializeClass names the collection and records the declared list and item types, resolving
' each to the runtime type the application maps it to. InitializeSchema describes every property's
' column, caption, limits and defaults on table FND_RECOGNITION_STRUCTURE. Fill narrows loading to
' one key by resetting the shared Filter before calling the base Fill. The Expand, Add, Find and
' Remove members cast base results to this collection's types, and Find and FindAll search the
' collection that Expand returns.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Attributes
Imports Milerel.DTO
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging


Namespace FundRaisingInfo
''' <summary>
''' Marked Serializable and list-bindable so the collection can be serialized and bound as a list;
''' the serialization constructor below goes with this.
''' </summary>
<Serializable> _
<Description("FundRaisingRecognitionStructures")> _
<Bindable(True)> _
<ComponentModel.ListBindable(True)> _
Public Class FundRaisingRecognitionStructures
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance; all debug tracing in this class goes through it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes user, organization and organization unit identifiers straight to the base constructor
    ''' without checking them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Creates the collection under a name and a parent business object; InitializeClass keeps a
    ''' name that is already set.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor, matching the (SerializationInfo, StreamingContext) signature
    ''' that .NET serialization calls for a Serializable type.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.new(info, context)
    End Sub
#End Region

#Region "Initialize class properties"
    ''' <summary>
    ''' Sets the collection's identity: its default name, its namespace, and the declared and
    ''' resolved types of both the list and its items.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' The default name is applied only when the name is empty, so a name given at construction
        ' is not overwritten.
        If Me.Name.Length = 0 Then
            Me.Name = "FundRaisingRecognitionStructures"
        End If

        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo

        ' The declared type is kept in _List and the runtime type mapped to it in _ListType;
        ' InitializeSchema reads _List.FullName as its default schema name.
        _List = GetType(FundRaisingRecognitionStructures)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        ' Same pattern for items, so the base collection learns which concrete type to create for
        ' each FundRaisingRecognitionStructure.
        _Item = GetType(FundRaisingRecognitionStructure)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region "Items"
    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing: with Count = 3, indexes 0 to 2
    ''' return items, while 3 or -1 return Nothing, so callers must check the result.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingRecognitionStructure
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return DirectCast(MyBase.Item(nIndex), FundRaisingRecognitionStructure)
            Else
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region "Find"
    ''' <summary>
    ''' Returns the first item accepted by Match, or Nothing when none is. A null predicate throws
    ''' ArgumentNullException before Expand is called.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of FundRaisingRecognitionStructure)) As FundRaisingRecognitionStructure
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingRecognitionStructure))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Searches the collection returned by Expand(), not only the items already indexed here;
        ' each element is cast to the item type before Match is run on it.
        Return Me.Expand().Select(Of FundRaisingRecognitionStructure)(Function(obj) DirectCast(obj, FundRaisingRecognitionStructure)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Like Find but gathers every match into a new List, keeping the order Expand yields; it
    ''' returns an empty list, never Nothing, when nothing matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of FundRaisingRecognitionStructure)) As List(Of FundRaisingRecognitionStructure)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingRecognitionStructure))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Return Me.Expand().Select(Of FundRaisingRecognitionStructure)(Function(obj) DirectCast(obj, FundRaisingRecognitionStructure)).Where(Function(obj) Match.Invoke(obj)).ToList()

    End Function
#End Region

#Region "Commands"
    ''' <summary>
    ''' Each Expand overload only logs and casts the base result back to this collection type, so
    ''' callers get typed access without casting.
    ''' </summary>
    Public Overloads Function Expand() As FundRaisingRecognitionStructures
        _logger.Debug(BusinessContext, "Executing Expand()")

        Return DirectCast(MyBase.Expand(), FundRaisingRecognitionStructures)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As FundRaisingRecognitionStructures
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        Return DirectCast(MyBase.Expand(newFilter), FundRaisingRecognitionStructures)
    End Function

    ''' <summary>
    ''' append is passed through unchanged; how it combines with existing items is decided by the
    ''' base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingRecognitionStructures
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingRecognitionStructures)
    End Function

    ''' <summary>
    ''' Loads the items for one full key. The order matters: Reset first so criteria from an earlier
    ''' fill are not combined with the new ones, then add the three key values, then fill.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal RecognitionStructure As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal RecognitionStructure As String)")

        Me.Filter.Reset()
        ' The three filter names match the schema properties with KeyPosition 1, 2 and 3.
        Me.Filter.Add("OrganizationId", OrganizationId)
        Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Me.Filter.Add("RecognitionStructure", RecognitionStructure)
        Me.Fill()
    End Sub


    ''' <summary>
    ''' Adds an existing item and returns its index as Count - 1. This assumes the base Add appends
    ''' at the end, so a list holding 2 items returns 2 after the add.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As FundRaisingRecognitionStructure) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingRecognitionStructure)")

        ' Casting to BusinessObject selects the base-typed Add overload rather than calling this
        ' method again.
        Me.Add(DirectCast(Item, BusinessObject))
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Asks the base collection to create and add a new item, then casts it to the item type
    ''' resolved in InitializeClass.
    ''' </summary>
    Public Overridable Overloads Function Add() As FundRaisingRecognitionStructure
        _logger.Debug(BusinessContext, "Executing Add()")

        Return DirectCast(MyBase.Add(), FundRaisingRecognitionStructure)
    End Function

    ''' <summary>
    ''' Shadows hides the base Remove by name, so calls made through this type take the typed item
    ''' and forward it to the base.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingRecognitionStructure)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingRecognitionStructure)")

        MyBase.Remove(DirectCast(Item, BusinessObject))
    End Sub
#End Region

#Region "InitializeSchema"
    ''' <summary>
    ''' Builds the single schema for this collection. A non-empty strFullName or strItemCaption
    ''' overrides the defaults; Nothing or an empty string falls back to _List.FullName and the
    ''' fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim schema As New Schema

        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            schema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Fundraising Recognition Structure"
        End If

        ' Each property below maps to a column of this table; the database object is declared as a
        ' table, not a view.
        schema.TableName = "FND_RECOGNITION_STRUCTURE"
        schema.UsePrimarySearchGroup = True

        schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

#Region "ActiveFlag  As Boolean"
        ' ActiveFlag defaults to True, while AlwaysProcessFlag and LifetimeFlag default to False,
        ' so new rows start out active.
        Dim pActiveFlagInfo As New BooleanValuePropertyInfo With _
               {.Name = "ActiveFlag", _
                .ColumnName = "ACTIVE_FLAG", _
                .Type = GetType(Boolean), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Active", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "YES_NO", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pActiveFlagInfo.DefaultValue = True

        schema.Add(CType(pActiveFlagInfo, PropertyInfo))
#End Region


#Region "AddedBy  As String"
        ' Required and limited to 20 characters, the same limit set on ChangedBy.
        Dim pAddedByInfo As New StringValuePropertyInfo With _
               {.Name = "AddedBy", _
                .ColumnName = "ADDOPER", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Added by", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pAddedByInfo.MaxLength = 20

        schema.Add(CType(pAddedByInfo, PropertyInfo))
#End Region

#Region "AddedOn  As DateTime"
        ' Unlike AddedBy, AddedOn is not marked required here.
        Dim pAddedOnInfo As New DateValuePropertyInfo With _
               {.Name = "AddedOn", _
                .ColumnName = "ADDDATE", _
                .Type = GetType(DateTime), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Added on", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        schema.Add(CType(pAddedOnInfo, PropertyInfo))
#End Region

#Region "AlwaysProcessFlag  As Boolean"
        Dim pAlwaysProcessFlagInfo As New BooleanValuePropertyInfo With _
               {.Name = "AlwaysProcessFlag", _
                .ColumnName = "ALWAYS_PROCESS_FLAG", _
                .Type = GetType(Boolean), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Always Process", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "YES_NO", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pAlwaysProcessFlagInfo.DefaultValue = False

        schema.Add(CType(pAlwaysProcessFlagInfo, PropertyInfo))
#End Region


#Region "ChangedBy  As String"
        Dim pChangedByInfo As New StringValuePropertyInfo With _
               {.Name = "ChangedBy", _
                .ColumnName = "MODOPER", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Modified by", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pChangedByInfo.MaxLength = 20

        schema.Add(CType(pChangedByInfo, PropertyInfo))
#End Region

#Region "ChangedOn  As DateTime"
        Dim pChangedOnInfo As New DateValuePropertyInfo With _
               {.Name = "ChangedOn", _
                .ColumnName = "MODDATE", _
                .Type = GetType(DateTime), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Modified on", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        schema.Add(CType(pChangedOnInfo, PropertyInfo))
#End Region

#Region "ConcurrencyId  As Long"
        ' ConcurrencyId is limited to the range 0 to 999,999,999,999; the schema adds only this
        ' property, and nothing in the collection reads it.
        Dim pConcurrencyIdInfo As New LongValuePropertyInfo With _
               {.Name = "ConcurrencyId", _
                .ColumnName = "CONCURRENCY_ID", _
                .Type = GetType(Long), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Concurrency ID", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CONCURRENCY_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pConcurrencyIdInfo.MinValue = 0
        pConcurrencyIdInfo.MaxValue = 999999999999

        schema.Add(CType(pConcurrencyIdInfo, PropertyInfo))
#End Region

#Region "Description  As String"
        ' Description is required and limited to 50 characters.
        Dim pDescriptionInfo As New StringValuePropertyInfo With _
               {.Name = "Description", _
                .ColumnName = "DESCRIPTION", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Description", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "MEDIUM_DESCRIPTION", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pDescriptionInfo.MaxLength = 50

        schema.Add(CType(pDescriptionInfo, PropertyInfo))
#End Region

#Region "LifetimeFlag  As Boolean"
        Dim pLifetimeFlagInfo As New BooleanValuePropertyInfo With _
               {.Name = "LifetimeFlag", _
                .ColumnName = "LIFETIME_FLAG", _
                .Type = GetType(Boolean), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Lifetime", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "YES_NO", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pLifetimeFlagInfo.DefaultValue = False

        schema.Add(CType(pLifetimeFlagInfo, PropertyInfo))
#End Region

#Region "OrganizationId  As String"
        ' OrganizationId is key part 1. IsReadOnly.OnUpdate lets it be set on a new row but blocks
        ' changes once the row exists; key parts 2 and 3 get the same rule.
        Dim pOrganizationIdInfo As New StringValuePropertyInfo With _
               {.Name = "OrganizationId", _
                .ColumnName = "ORG_ID", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Organization", _
                .IsValueType = True, _
                .IsRequired = True, _
                .KeyPosition = 1, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "ORG", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pOrganizationIdInfo.IsReadOnly.OnUpdate = True
        ' Limited to 8 characters, the same limit set on OrganizationUnitId.
        pOrganizationIdInfo.MaxLength = 8

        schema.Add(CType(pOrganizationIdInfo, PropertyInfo))
#End Region

#Region "OrganizationUnitId  As String"
        Dim pOrganizationUnitIdInfo As New StringValuePropertyInfo With _
               {.Name = "OrganizationUnitId", _
                .ColumnName = "ORG_UNIT_ID", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Org Unit", _
                .IsValueType = True, _
                .IsRequired = True, _
                .KeyPosition = 2, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "ORG", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pOrganizationUnitIdInfo.IsReadOnly.OnUpdate = True
        pOrganizationUnitIdInfo.MaxLength = 8

        schema.Add(CType(pOrganizationUnitIdInfo, PropertyInfo))
#End Region

#Region "QualifyingMonths  As Integer"
        ' QualifyingMonths defaults to 12 and must fall within 0 to 99, so 100 is out of range.
        Dim pQualifyingMonthsInfo As New IntegerValuePropertyInfo With _
               {.Name = "QualifyingMonths", _
                .ColumnName = "QUALIFYING_MONTHS", _
                .Type = GetType(Integer), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Qualifying Months", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "numeric", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pQualifyingMonthsInfo.DefaultValue = 12
        pQualifyingMonthsInfo.MinValue = 0
        pQualifyingMonthsInfo.MaxValue = 99

        schema.Add(CType(pQualifyingMonthsInfo, PropertyInfo))
#End Region

#Region "RecognitionStructure  As String"
        ' Key part 3, the recognition structure code, is required and cannot be changed after
        ' insert.
        Dim pRecognitionStructureInfo As New StringValuePropertyInfo With _
               {.Name = "RecognitionStructure", _
                .ColumnName = "RECOGNITION_STRUCTURE", _
                .Type = GetType(String), _
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Recognition Structure", _
                .IsValueType = True, _
                .IsRequired = True, _
                .KeyPosition = 3, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CODE_CODE", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
               }

        pRecognitionStructureInfo.IsReadOnly.OnUpdate = True
        pRecognitionStructureInfo.MaxLength = 24
        ' The anchored pattern accepts 1 to 24 word characters (letters, digits, underscore).
        ' "GOLD_LEVEL" passes, while "GOLD LEVEL" fails on the space and an empty value fails the
        ' {1,24} count. This agrees with MaxLength 24.
        pRecognitionStructureInfo.ValidationExpression = "^([\w]{1,24})$"

        schema.Add(CType(pRecognitionStructureInfo, PropertyInfo))
#End Region


        ' The schema takes effect only once it is added to Schemas, after all its properties are
        ' in place.
        Schemas.Add(schema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region

    ''' <summary>
    ''' Gets the item type's property descriptors without an instance, starting from the runtime
    ''' item type mapped to the interface.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingRecognitionStructure))
        ' Looks for a public static PropertyDescriptors method, including inherited ones through
        ' FlattenHierarchy.
        Dim method = itemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If method Is Nothing Then
            ' If no such method exists, falls back to TypeDescriptor.GetProperties on the item
            ' type.
            Return TypeDescriptor.GetProperties(itemType)
        Else
            ' Invoke(Nothing, Nothing) calls the static method with no target and no arguments, so
            ' it must take no parameters and return a PropertyDescriptorCollection, or the cast
            ' fails.
            Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
