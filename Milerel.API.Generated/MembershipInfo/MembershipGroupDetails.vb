' Defines a data-bound collection of membership group detail records, each item a
' MembershipGroupDetail, built on BusinessObjectCollection. InitializeClass records the list and
' item types and resolves their concrete API types. InitializeSchema then describes the
' MBR_GROUP_DETAIL table column by column: key positions, lengths, lookups and defaults. Fill
' narrows the collection to a single key prefix through the shared Filter before loading. Find and
' FindAll search the result of Expand rather than the items already held. PropertyDescriptors
' reports the item type's bindable properties for designers and grids.
Imports Milerel.API.Core
Imports System.Runtime.Serialization

Namespace MembershipInfo

    ''' <summary>
    ''' The Bindable and ListBindable attributes let component-model designers and data-binding
    ''' tools treat the collection as a list source; Serializable pairs with the SerializationInfo
    ''' constructor below.
    ''' </summary>
    <Serializable()> _
    <ComponentModel.Description("MembershipGroupDetails")> _
    <ComponentModel.Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    Public Class MembershipGroupDetails
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, since the field is Shared and ReadOnly; all
        ''' Debug traces from this class go through it.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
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
        ''' Deserialization constructor required for a Serializable type; it forwards the stored
        ''' state to the base collection without adding anything of its own.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The default name is applied only when Name is empty, so a name given through the (Name,
        ''' ParentObject) constructor is kept. _List and _Item hold the declared types, and
        ''' _ListType and _ItemType hold the types App resolves for them; InitializeSchema later
        ''' reads _List.FullName, so that fallback depends on this having run first.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then Me.Name = "MembershipGroupDetails"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MembershipInfo
            _List = GetType(MembershipGroupDetails)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MembershipGroupDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MembershipGroupDetail
            Get
                ' An index outside 0 to Count - 1 returns Nothing instead of throwing. With Count
                ' = 3, index 3 or -1 both give Nothing, so callers must check the result. Both
                ' comparisons use And, so both are always evaluated, which is harmless here.
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), MembershipGroupDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Find throws ArgumentNullException when Match is Nothing, before any expansion work is
        ''' done.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of MembershipGroupDetail)) As MembershipGroupDetail
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MembershipGroupDetail))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the collection returned by Expand, not directly over Me. Each
            ' element is converted with DirectCast, so an element that is not a
            ' MembershipGroupDetail would raise InvalidCastException. FirstOrDefault stops at the
            ' first match and returns Nothing when none matches.
            Dim collection = Expand()
            Return collection.Select(Function(obj) DirectCast(obj, MembershipGroupDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        Public Overloads Function FindAll(ByVal Match As Predicate(Of MembershipGroupDetail)) As List(Of MembershipGroupDetail)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipGroupDetail))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim collection = Me.Expand()
            ' Like Find, except that ToList walks the whole expanded set. It returns an empty
            ' list, never Nothing, when no item matches, and the list is a separate object from
            ' this collection.
            Return collection.Select(Function(obj) DirectCast(obj, MembershipGroupDetail)).Where(Function(obj) Match(obj)).ToList()
        End Function
        ''' <summary>
        ''' Each Expand overload casts the base result back to MembershipGroupDetails with
        ''' DirectCast. Callers therefore get the typed collection, and a base result of any other
        ''' type would throw InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As MembershipGroupDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), MembershipGroupDetails)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As MembershipGroupDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), MembershipGroupDetails)
        End Function

        ''' <summary>
        ''' The append flag is passed straight through to the base Expand; this overload adds only
        ''' typing and logging.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipGroupDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), MembershipGroupDetails)
        End Function

        ''' <summary>
        ''' Loads the rows matching one key prefix. The four criteria follow key positions 1 to 4
        ''' declared in InitializeSchema: OrganizationId, OrganizationUnitId, MemberGroup, Level1.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MemberGroup As String, ByVal Level1 As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MemberGroup As String,ByVal Level1 As String)")
            ' Reset must come first. Without it, criteria from an earlier Fill call would stay in
            ' the shared Filter and be combined with the new values.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("MemberGroup", MemberGroup)
            Me.Filter.Add("Level1", Level1)
            ' The parameterless base Fill performs the load using the Filter just built.
            Fill()
        End Sub

        ''' <summary>
        ''' The returned index is computed from Count after the add, not read back from the base
        ''' call. If the collection held 2 items and now holds 3, the result is 2, the last
        ''' position.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As MembershipGroupDetail) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipGroupDetail)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base class create the new item, then casts it to MembershipGroupDetail; the
        ''' caller fills in its fields on the returned object.
        ''' </summary>
        Public Overridable Overloads Function Add() As MembershipGroupDetail
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), MembershipGroupDetail)
        End Function

        ''' <summary>
        ''' Typed wrapper that only logs and delegates to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As MembershipGroupDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipGroupDetail)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the one schema for this collection. An empty or Nothing strFullName falls back to
        ''' the list type's full name, and an empty strItemCaption falls back to "Membership Group
        ''' Detail". Properties are added to objSchema one at a time, and the schema is registered
        ''' only at the end.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            ' Add collection meta data to schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Membership Group Detail"
            End If
            ' Maps the collection to the MBR_GROUP_DETAIL table as a plain table object. Primary
            ' search group usage is switched on for this schema.
            objSchema.TableName = "MBR_GROUP_DETAIL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' ActiveFlag, IncludeZipLinksFlag and ZipLinkedFlag default to False. PrimaryFlag,
            ' further down, is the one boolean column declared without a DefaultValue.
            Dim objActiveFlagPropertyInfo As New BooleanValuePropertyInfo()
            With objActiveFlagPropertyInfo
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(objActiveFlagPropertyInfo)
            Dim objAddedByPropertyInfo As New StringValuePropertyInfo()
            With objAddedByPropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required and limited to 20 characters. ChangedBy below has the same
                ' length but is not marked required.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With

            objSchema.Add(objAddedByPropertyInfo)
            ' Both date columns, AddedOn and ChangedOn, use the "datetime" type reference and have
            ' no length or range limits set.
            Dim objAddedOnPropertyInfo As New DateValuePropertyInfo()
            With objAddedOnPropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With

            objSchema.Add(objAddedOnPropertyInfo)
            Dim objChangedByPropertyInfo As New StringValuePropertyInfo()
            With objChangedByPropertyInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With

            objSchema.Add(objChangedByPropertyInfo)
            Dim objChangedOnPropertyInfo As New DateValuePropertyInfo()
            With objChangedOnPropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With

            objSchema.Add(objChangedOnPropertyInfo)
            ' ConcurrencyId is bounded from 0 up to 999999999999, a twelve-digit maximum. Its
            ' lower bound is written with CLng so both limits are Long values.
            Dim objConcurrencyIdPropertyInfo As New LongValuePropertyInfo()
            With objConcurrencyIdPropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = CLng(0)
                .MaxValue = 999999999999
            End With

            objSchema.Add(objConcurrencyIdPropertyInfo)
            Dim objDescriptionPropertyInfo As New StringValuePropertyInfo()
            With objDescriptionPropertyInfo
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Description is required and capped at 50 characters, the widest string column in
                ' this schema.
                .MaxLength = 50
            End With

            objSchema.Add(objDescriptionPropertyInfo)
            Dim objIncludeZipLinksFlagPropertyInfo As New BooleanValuePropertyInfo()
            With objIncludeZipLinksFlagPropertyInfo
                .Name = "IncludeZipLinksFlag"
                .ColumnName = "INCLUDE_ZIP_LINKS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Include Zip Links"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(objIncludeZipLinksFlagPropertyInfo)
            Dim objLevel1PropertyInfo As New StringValuePropertyInfo()
            With objLevel1PropertyInfo
                .Name = "Level1"
                .ColumnName = "LEVEL1"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Level 1"
                .IsValueType = True
                .IsRequired = True
                ' Level1 is key position 4 and is read-only on update, so a saved row cannot move
                ' to another level; it accepts at most 12 characters.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 12
            End With

            objSchema.Add(objLevel1PropertyInfo)
            Dim objOrganizationIdPropertyInfo As New StringValuePropertyInfo()
            With objOrganizationIdPropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                ' OrganizationId and OrganizationUnitId are key positions 1 and 2, each at most 8
                ' characters. Neither is marked read-only on update, unlike the MemberGroup and
                ' Level1 key columns.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With

            objSchema.Add(objOrganizationIdPropertyInfo)
            Dim objOrganizationUnitIdPropertyInfo As New StringValuePropertyInfo()
            With objOrganizationUnitIdPropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With

            objSchema.Add(objOrganizationUnitIdPropertyInfo)
            Dim objPrimaryFlagPropertyInfo As New BooleanValuePropertyInfo()
            With objPrimaryFlagPropertyInfo
                .Name = "PrimaryFlag"
                .ColumnName = "PRIMARY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With

            objSchema.Add(objPrimaryFlagPropertyInfo)
            Dim objZipLinkedFlagPropertyInfo As New BooleanValuePropertyInfo()
            With objZipLinkedFlagPropertyInfo
                .Name = "ZipLinkedFlag"
                .ColumnName = "ZIP_LINKED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Zip Linked"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With

            objSchema.Add(objZipLinkedFlagPropertyInfo)
            Dim objMemberGroupPropertyInfo As New CodePropertyInfo()
            With objMemberGroupPropertyInfo
                ' MemberGroup is key position 3, resolved through the MemberGroupLookUp lookup,
                ' and read-only on update. It has no MaxLength set here, unlike the string key
                ' columns.
                .LookupType = LookupEnums.LookupConfigType.NewApiBlob
                .LookupName = "MemberGroupLookUp"
                .Name = "MemberGroup"
                .ColumnName = "MEMBER_GROUP"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Member Group"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The lookup parameters pass property names of this same schema, OrganizationId
                ' and OrganizationUnitId, with True as the third argument. By contrast,
                ' RecordTypeCode below passes fixed text with False.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With

            objSchema.Add(objMemberGroupPropertyInfo)
            Dim objRecordTypeCodePropertyInfo As New CodePropertyInfo()
            With objRecordTypeCodePropertyInfo
                ' RecordTypeCode uses the AppCodeLookup lookup with the constant parameters
                ' Subsystem = "MBR" and Type = "RECORD_TYPE". It is required but not part of the
                ' key.
                .LookupType = LookupEnums.LookupConfigType.Classic
                .LookupName = "AppCodeLookup"
                .Name = "RecordTypeCode"
                .ColumnName = "RECORD_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Record Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New CodeParameter("Type", "RECORD_TYPE", False))
            End With

            objSchema.Add(objRecordTypeCodePropertyInfo)
            ' The schema is added to Schemas only after every property has been attached, so it is
            ' registered complete.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shadows hides the base class's member of the same name. The method resolves the concrete
        ''' API type for MembershipGroupDetail and looks for a public static PropertyDescriptors
        ''' method on it, inherited ones included because of FlattenHierarchy.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim theType As Type = App.GetAPITypeForInterface(GetType(MembershipGroupDetail))
            Dim info As Reflection.MethodInfo = theType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' When the item type has no such method, the standard TypeDescriptor reflection over
            ' the resolved type is used instead.
            If info Is Nothing Then Return ComponentModel.TypeDescriptor.GetProperties(theType)
            ' The method found is static, so it is invoked with no target object and no arguments,
            ' and its result is cast to PropertyDescriptorCollection.
            Return DirectCast(info.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
        End Function

    End Class
End Namespace
