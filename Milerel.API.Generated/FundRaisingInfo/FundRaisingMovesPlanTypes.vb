' Gives typed, logged access to a collection of fund-raising moves plan type records. It describes
' how the records map onto the FND_MOVES_PLAN_TYPE view. InitializeClass records the list and item
' types and resolves their concrete API types; InitializeSchema then builds the column map, whose
' default name comes from the list type that InitializeClass stored. Lookups, adds and removes
' cast base results to FundRaisingMovesPlanType. Find and FindAll search the expanded collection
' rather than the raw list. Fill narrows loading to the three-part key of organization,
' organization unit and plan type before delegating to the base Fill.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Collections.Generic
Imports Milerel.Logging

Namespace FundRaisingInfo

    <Serializable(), System.ComponentModel.Description("FundRaisingMovesPlanTypes")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class FundRaisingMovesPlanTypes
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, so all collections of this type write under the
        ''' same class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger


        ''' <summary>
        ''' The body is empty, so setup is left to the base class.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes user and organization context to the base class unchanged.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds the collection as a named child of ParentObject, with both values handed to the
        ''' base class.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Supports the Serializable attribute by letting the base class restore state from the
        ''' serialized data.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

        ''' <summary>
        ''' Keeps any name already set and falls back to the class name only when Name is empty, so
        ''' a name given through the named constructor survives.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then Me.Name = "FundRaisingMovesPlanTypes"
            Me.MilerelNamespace = NamespaceEnum.FundRaisingInfo
            _List = GetType(FundRaisingMovesPlanTypes)
            ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
            ' types the application maps to them; those may differ when a derived type is
            ' registered.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(FundRaisingMovesPlanType)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub


        ''' <summary>
        ''' Shadows the base indexer to return the typed item. An index outside 0 to Count - 1 gives
        ''' Nothing instead of an exception; for example, with 3 items, index 3 or -1 returns
        ''' Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As FundRaisingMovesPlanType
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), FundRaisingMovesPlanType)
                End If

                Return Nothing
            End Get
        End Property


        ''' <summary>
        ''' Applies the predicate to the result of Expand(), not to the current list, and returns
        ''' the first match or Nothing when nothing matches.
        ''' </summary>
        Public Overloads Function Find(Match As Predicate(Of FundRaisingMovesPlanType)) As FundRaisingMovesPlanType
            _logger.Debug(BusinessContext,  "Executing Find(Match As Predicate(Of FundRaisingMovesPlanType))")
            ' The null check runs before Expand, so a missing predicate fails without any
            ' expansion.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Return Me.Expand().Cast(Of FundRaisingMovesPlanType).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Same search as Find, but it collects every match into a new List; with no matches the
        ''' list is empty, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(Match As Predicate(Of FundRaisingMovesPlanType)) As List(Of FundRaisingMovesPlanType)
            _logger.Debug(BusinessContext,  "Executing FindAll(Match As Predicate(Of FundRaisingMovesPlanType))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Return Me.Expand().Cast(Of FundRaisingMovesPlanType).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload only casts the base result back to this collection type, so callers
        ''' can chain the typed Find, FindAll and indexer.
        ''' </summary>
        Public Overloads Function Expand() As FundRaisingMovesPlanTypes
            _logger.Debug(BusinessContext,  "Executing Expand()")
            Return DirectCast(MyBase.Expand, FundRaisingMovesPlanTypes)
        End Function

        Public Overloads Function Expand(newFilter As Filter) As FundRaisingMovesPlanTypes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), FundRaisingMovesPlanTypes)
        End Function

        ''' <summary>
        ''' The append flag is passed through untouched; its meaning is decided by the base Expand.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As FundRaisingMovesPlanTypes
            _logger.Debug(BusinessContext,  "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append ), FundRaisingMovesPlanTypes)
        End Function


        ''' <summary>
        ''' Loads records for one exact key. The three values match KeyPosition 1, 2 and 3 in the
        ''' schema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, MovesPlanType As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MovesPlanType As String)")
            ' The filter is reset first so that criteria from an earlier Fill or Expand do not add
            ' to these three.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("MovesPlanType", MovesPlanType)
            Me.Fill()
        End Sub


        ''' <summary>
        ''' Returns Count - 1 after the base add. For example, with two items before the call it
        ''' returns 2, which is the new item's index when the base appends at the end.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanType) As Integer
            _logger.Debug(BusinessContext,  "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanType)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base class create and add a new item, then returns it typed so the caller can
        ''' set its fields.
        ''' </summary>
        Public Overridable Shadows Function Add() As FundRaisingMovesPlanType
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), FundRaisingMovesPlanType)
        End Function

        Public Overridable Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanType)
            _logger.Debug(BusinessContext,  "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingMovesPlanType)")
            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Empty or Nothing arguments fall back to defaults. The schema name default reads _List,
        ''' so InitializeClass must have run first.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")


            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As New Schema

            If String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = _List.FullName
            Else
                objSchema.Name = strFullName
            End If

            If String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = "Fund Raising Moves Plan Type"
            Else
                objSchema.ItemCaption = strItemCaption
            End If

            ' The records come from a view, as DatabaseObjectType below declares.
            objSchema.TableName = "FND_MOVES_PLAN_TYPE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.VIEW




            ' New records start active unless told otherwise. The value follows the YES_NO type
            ' reference.
            Dim pActiveFlag As New BooleanValuePropertyInfo
            With pActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = True
            End With
            objSchema.Add(pActiveFlag)


            Dim pAddedBy As New StringValuePropertyInfo
            With pAddedBy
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
                .MaxLength = 20
            End With
            objSchema.Add(pAddedBy)


            ' Date.Today is read when this schema is built, so the default AddedOn is the date of
            ' schema creation, not the date each record is added.
            Dim pAddedOn As New DateValuePropertyInfo
            With pAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                ' AddedBy and AddedOn are required, but ChangedBy and ChangedOn below are not,
                ' because a record that was never changed has no change values.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = Date.Today.Date
            End With
            objSchema.Add(pAddedOn)


            Dim pChangedBy As New StringValuePropertyInfo
            With pChangedBy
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
            objSchema.Add(pChangedBy)


            Dim pChangedOn As New DateValuePropertyInfo
            With pChangedOn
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
            objSchema.Add(pChangedOn)


            ' Bounds allow twelve-digit values either way, from -999999999999 to 999999999999.
            Dim pConcurrencyId As New LongValuePropertyInfo
            With pConcurrencyId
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
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(pConcurrencyId)


            ' Third part of the composite key. Like the other two key fields, it is read-only on
            ' update, so a saved record cannot be moved to a different key.
            Dim pMovesPlanType As New StringValuePropertyInfo
            With pMovesPlanType
                .Name = "MovesPlanType"
                .ColumnName = "MOVES_PLAN_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Moves Plan Type"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                ' The pattern needs 1 to 24 word characters, so an empty value fails even though
                ' MinLength is 0. For example, "GOLD_1" passes, while "GOLD PLAN" fails because of
                ' the space.
                .ValidationExpression = "^([\w]{1,24})$"
            End With
            objSchema.Add(pMovesPlanType)


            ' The description is required and searchable but is not part of the key, so it can
            ' change after insert.
            Dim pMovesPlanTypeDescription As New StringValuePropertyInfo
            With pMovesPlanTypeDescription
                .Name = "MovesPlanTypeDescription"
                .ColumnName = "MOVES_PLAN_TYPE_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Moves Plan Type Description"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            objSchema.Add(pMovesPlanTypeDescription)


            ' First key part. It and OrganizationUnitId share the ORG type reference and an
            ' eight-character limit.
            Dim pOrganizationId As New StringValuePropertyInfo
            With pOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(pOrganizationId)


            Dim pOrganizationUnitId As New StringValuePropertyInfo
            With pOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(pOrganizationUnitId)


            ' The schema takes effect only once it is added here. Every property must be added to
            ' objSchema before this line.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Resolves the concrete item type mapped to the item interface. If that type, or any type
        ''' it inherits from, has a public shared PropertyDescriptors method, that method is invoked
        ''' with no instance and no arguments.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingMovesPlanType))
            Dim mi As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)
            ' With no such method, the descriptors come from standard TypeDescriptor reflection
            ' over the concrete type.
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function


    End Class

End Namespace
