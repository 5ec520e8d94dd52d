' Defines a typed collection of membership dues schedules on top of BusinessObjectCollection,
' mapped to the MBR_DUES_SCHEDULE table. InitializeClass records the list and item types and
' resolves their concrete API types through [Global].App. InitializeSchema then builds the
' property-to-column map, and it reads the type stored in _List when no name is passed, so the
' class setup must have run first. Expand, Find and FindAll load through the base class and cast
' the result back to this type, while Fill narrows the shared Filter to one ScheduleId. Each
' schedule owns a cascading Details child list linked by ScheduleId.
Option Explicit On
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace MembershipInfo
	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below, which deserialization
	''' calls. Bindable and ListBindable let data-binding designers and grids treat the collection
	''' as a bindable list.
	''' </summary>
	<Serializable(), DescriptionAttribute("MembershipDuesSchedules")>
	<Bindable(True), ListBindable(True)>
    Public Class MembershipDuesSchedules
        Inherits BusinessObjectCollection

#Region "Class Members"

		''' <summary>
		''' Shared by every instance of the collection, so all of them log under one class logger.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region " Class Methods "

#Region "   Constructors "

		''' <summary>
		''' Each constructor forwards to the matching base constructor and adds no state of its own;
		''' all setup happens in the overridden InitializeClass and InitializeSchema.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Takes the user, organization and org unit that the base collection is created for.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds the collection as a named child of ParentObject, which is how a parent business
		''' object can hold this list as one of its properties.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor; without it the Serializable attribute could not restore an
		''' instance, because the runtime looks for this signature.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

#Region "   Framework Methods "

		''' <summary>
		''' Initializes the class, adds properties and methods.
		''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

			' Keeps a name that was already assigned, for example by the named child constructor,
			' and falls back to the class name only when the name is empty.
			If Name.Length = 0 Then Name = "MembershipDuesSchedules"
			' The namespace is CustomerInfo even though the class sits in the MembershipInfo
			' namespace; code that groups objects by MilerelNamespace will see it under
			' CustomerInfo.
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' _List and _Item hold the declared types, and _ListType and _ItemType hold the
			' concrete types that [Global].App maps them to. InitializeSchema later reads
			' _List.FullName, so these fields must be filled before the schema is built.
			_List = GetType(MembershipDuesSchedules)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(MembershipDuesSchedule)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

		    _logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
        ''' Returns the specified (zero-based) indexed membership dues schedule
		''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MembershipDuesSchedule
			Get
				' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
				' 0 to 2 return items, while 3 or -1 return Nothing. Both conditions are evaluated
				' because And does not short-circuit, which is harmless here since neither
				' comparison has side effects.
				If ((nIndex >= 0) And (nIndex < Count)) Then
					' The base item is cast to the schedule type; DirectCast throws if the stored
					' object does not derive from MembershipDuesSchedule.
					Return DirectCast(MyBase.Item(nIndex), MembershipDuesSchedule)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
        ''' Finds an item in membership dues schedule that matches the given predicate
		''' </summary>
		''' <param name="Match">The predicate to match on</param>
        Public Function Find(ByVal Match As Predicate(Of MembershipDuesSchedule)) As MembershipDuesSchedule
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipDuesSchedule))")

			' The null check runs before Expand, so a missing predicate never triggers a load.
			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
			' The local _List hides the inherited _List type field inside this method. The search
			' always runs over the collection returned by Expand(), not only over the items
			' already in memory.
			Dim _List As MembershipDuesSchedules = Expand()
            ' FirstOrDefault returns Nothing when no item matches; the predicate runs in
            ' collection order, so the first match by position wins.
            Return (From obj As MembershipDuesSchedule In _List
                    Where Match(obj)
                    Select obj).FirstOrDefault()

		End Function

		''' <summary>
        ''' Finds all items in the collection of membership dues schedule that match the given predicate
		''' </summary>
		''' <param name="Match">The predicate to match on</param>
        Public Function FindAll(ByVal Match As Predicate(Of MembershipDuesSchedule)) As List(Of MembershipDuesSchedule)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDuesSchedule))")

			' Same guard as Find: a null predicate throws before any loading happens.
			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
			Dim _List As MembershipDuesSchedules = Expand()
            ' Returns a new List, so adding to or removing from the result does not change this
            ' collection. If nothing matches, the result is an empty list, not Nothing.
            Return (From obj As MembershipDuesSchedule In _List
                    Where Match(obj)
                    Select obj).ToList()

		End Function

		''' <summary>
		''' Expands the collection with a default filter. Any empty filter property results in all (unfiltered) values for the that property.
		''' This is typically used to fill a collection (i.e. populate it with values from the database) for later modification and update.
		''' </summary>
        Public Overloads Function Expand() As MembershipDuesSchedules
            _logger.Debug(BusinessContext, "Executing Expand()")
			' The base Expand result is cast back to this type so callers keep the typed indexer
			' and helpers; the cast throws if the base returns a different collection type.
			Return DirectCast(MyBase.Expand(), MembershipDuesSchedules)
		End Function

		''' <summary>
		''' Expands the collection with the specified filter. Any empty filter property results in all (unfiltered) values for the that property.
		''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As MembershipDuesSchedules
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			' Same cast as the parameterless overload, but the caller's filter replaces the
			' default one for this load.
			Return DirectCast(MyBase.Expand(newFilter), MembershipDuesSchedules)
		End Function

		''' <summary>
		''' Expands the collection with the specified filter.
		''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipDuesSchedules
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed through unchanged to the base Expand; what it does with
			' existing items is decided there.
			Return DirectCast(MyBase.Expand(newFilter, append), MembershipDuesSchedules)
		End Function

		''' <summary>
		''' Expands the collection with a filter by the given key value. If the value does not exist in the collection the database is searched.
		''' </summary>
		''' <remarks>Unlike Expand(), this is a convenience method. The given key values are tested for empty values.</remarks>
		Public Overridable Overloads Sub Fill(ByVal ScheduleId As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal ScheduleId As String)")

			' Reset clears any earlier criteria on the shared Filter, so the fill below matches
			' only on ScheduleId. Without it, leftover conditions from an earlier Expand or Fill
			' would narrow the result further.
			Filter.Reset()
            ' ScheduleId is the only key property in the schema (KeyPosition 1), so this filter
            ' picks out at most one schedule by its key.
            Filter.Add("ScheduleId", ScheduleId)
			' The parameterless base Fill then runs with the filter built above.
			Fill()
		End Sub

		''' <summary>
        ''' Adds an item to the membership dues schedule collection with an automatically number key. The values are not validated until the collection is updated.
		''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As MembershipDuesSchedule) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDuesSchedule)")
            ' The item is handed to the base Add, which is where the key numbering and change
            ' tracking described in the summary are handled.
            MyBase.Add(Item)
			' The returned value is Count - 1, which is the new item's index only if the base Add
			' appends at the end. For example, with two items present, Count becomes 3 and the
			' method returns 2.
			Return Count - 1
        End Function

		''' <summary>Creates a new membership dues schedule object and adds it to the collection.</summary>
		Public Overridable Overloads Function Add() As MembershipDuesSchedule
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base Add creates the item, using the concrete item type resolved in
			' InitializeClass, and this overload casts it to the schedule type.
			Return DirectCast(MyBase.Add(), MembershipDuesSchedule)
		End Function

		''' <summary>
        ''' Marks the given item in the membership dues schedule collection for removal. The actual removal from the collection is deferred until the collection is updated.
		''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As MembershipDuesSchedule)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDuesSchedule)")
			' The item is passed to the base Remove, which, according to the summary, only marks
			' it; it stays in the collection until the collection is updated.
			MyBase.Remove(Item)
		End Sub

		''' <summary>Constructs the schema for the membership dues schedule collection.</summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
            Dim schema As New Schema
			' An explicit full name wins; otherwise the name is taken from the list type recorded
			' in InitializeClass.
			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name = strFullName
			Else
				schema.Name = _List.FullName
			End If

			' Without an explicit caption, the fixed singular caption "Membership Dues Schedule"
			' is used.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption = strItemCaption
			Else
                schema.ItemCaption = "Membership Dues Schedule"
			End If

            schema.TableName = "MBR_DUES_SCHEDULE"
            ' UsePrimarySearchGroup and DatabaseObjectType tell the base framework how to search
            ' and treat the table; each property below is built in a With block and added to the
            ' schema in turn.
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.BaseTableOrView
            ' ActiveFlag defaults to True, so a newly created schedule starts out active unless
            ' the caller changes it.
            Dim pid_ActiveFlag As New BooleanValuePropertyInfo
            With pid_ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = True
            End With
            schema.Add(pid_ActiveFlag)
            Dim pid_AddedBy As New StringValuePropertyInfo
            With pid_AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required but has no default here, so a value must be supplied before
                ' the collection is validated on update; the 20-character limit matches ChangedBy.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(pid_AddedBy)
            Dim pid_AddedOn As New DateValuePropertyInfo
            With pid_AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(pid_AddedOn)
            Dim pid_ChangedBy As New StringValuePropertyInfo
            With pid_ChangedBy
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
            schema.Add(pid_ChangedBy)
            Dim pid_ChangedOn As New DateValuePropertyInfo
            With pid_ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(pid_ChangedOn)
            ' ConcurrencyId is limited to 0 through 999999999999, twelve nines, which fits in a
            ' Long but not an Integer; the CType sets MinValue as a Long so both bounds have the
            ' same type.
            Dim pid_ConcurrencyId As New LongValuePropertyInfo
            With pid_ConcurrencyId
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
                .MinValue = CType(0, Long)
                .MaxValue = 999999999999
            End With
            schema.Add(pid_ConcurrencyId)
            Dim pid_DefaultAssociatesAllowed As New IntegerValuePropertyInfo
            With pid_DefaultAssociatesAllowed
                .Name = "DefaultAssociatesAllowed"
                .ColumnName = "DEFAULT_ASSOCIATES_ALLOWED"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Default Associates Allowed"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' DefaultAssociatesAllowed accepts 0 through 99999; 0 is therefore a valid stored
                ' value.
                .MinValue = 0
                .MaxValue = 99999
            End With
            schema.Add(pid_DefaultAssociatesAllowed)
            Dim pid_Description As New StringValuePropertyInfo
            With pid_Description
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 50
            End With
            schema.Add(pid_Description)
            Dim pid_LimitAssociatesFlag As New BooleanValuePropertyInfo
            With pid_LimitAssociatesFlag
                .Name = "LimitAssociatesFlag"
                .ColumnName = "LIMIT_ASSOCIATES_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Limit Associates"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(pid_LimitAssociatesFlag)
            Dim pid_OrganizationId As New StringValuePropertyInfo
            With pid_OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                ' IsReadOnly.OnUpdate lets the organization be set on insert but not changed on
                ' later updates; OrganizationUnitId, ScheduleId and ScheduleApproachCode use the
                ' same rule.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            schema.Add(pid_OrganizationId)
            Dim pid_OrganizationUnitId As New StringValuePropertyInfo
            With pid_OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            schema.Add(pid_OrganizationUnitId)
            Dim pid_ScheduleId As New StringValuePropertyInfo
            With pid_ScheduleId
                .Name = "ScheduleId"
                .ColumnName = "SCHEDULE_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Schedule"
                ' ScheduleId is the single key (KeyPosition 1). It is auto-numbered, and
                ' IsNumberGeneratedUpfront is True, unlike every other property here, so the
                ' number is produced before the row is saved rather than left at its default.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 12
            End With
            schema.Add(pid_ScheduleId)
            ' Each of the three code properties looks up valid values through AppCodeLookup from
            ' cache. The Subsystem and Type parameters select which code list applies; the three
            ' properties differ only in the Type value.
            Dim pid_BasisCategoryCode As New CodePropertyInfo
            With pid_BasisCategoryCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromCache
                .LookupName = "AppCodeLookup"
                .Name = "BasisCategoryCode"
                .ColumnName = "BASIS_CATEGORY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Basis Category"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "BASIS_CATEGORY", False))
            End With
            schema.Add(pid_BasisCategoryCode)
            Dim pid_BasisTypeCode As New CodePropertyInfo
            With pid_BasisTypeCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromCache
                .LookupName = "AppCodeLookup"
                .Name = "BasisTypeCode"
                .ColumnName = "BASIS_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Basis Type"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "BASIS_TYPE", False))
            End With
            schema.Add(pid_BasisTypeCode)
            Dim pid_ScheduleApproachCode As New CodePropertyInfo
            With pid_ScheduleApproachCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromCache
                .LookupName = "AppCodeLookup"
                .Name = "ScheduleApproachCode"
                .ColumnName = "SCHEDULE_APPROACH_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Schedule Approach"
                .IsValueType = True
                .IsRequired = True
                ' Unlike the two basis codes, the schedule approach cannot be changed once the
                ' schedule exists, because it is read-only on update.
                .IsReadOnly.OnUpdate = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MBR", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "SCHEDULE_APPROACH", False))
            End With
            schema.Add(pid_ScheduleApproachCode)
            ' Details has no column name; it is a child list property, not a stored value, which
            ' is why IsValueType is False.
            Dim pid_Details As New ListPropertyInfo
            With pid_Details
                .Name = "Details"
                .Type = GetType(MembershipDuesScheduleDetails)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Member Dues Schedule Details"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                With .Relationship
                    .TargetCollectionInterface = GetType(MembershipDuesScheduleDetails)
                    ' MinOccurs and MaxOccurs are both 0; any meaning beyond the number itself is
                    ' defined by the relationship handling in the base framework.
                    .MinOccurs = 0
                    .MaxOccurs = 0
                    ' The relationship is cascading, and the single key pair maps the parent
                    ' ScheduleId to the child ScheduleId with the Copy propagation flag, so child
                    ' detail rows get the parent's schedule key.
                    .RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
                    .Add(New RelationshipPair("ScheduleId", "ScheduleId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                End With
            End With
            schema.Add(pid_Details)
            ' The finished schema is registered only after every property has been added, so an
            ' exception partway through leaves no partial schema registered.
            Schemas.Add(schema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

        ''' <summary>
        ''' Shadows hides the base shared member of the same name. It works on the concrete item
        ''' type resolved by [Global].App, not on the declared interface type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim holdType As Type = [Global].App.GetAPITypeForInterface(GetType(MembershipDuesSchedule))
            ' FlattenHierarchy lets the lookup find a public shared PropertyDescriptors inherited
            ' from a base class of the item type, not only one declared on it directly.
            Dim method As System.Reflection.MethodInfo = holdType.GetMethod(
                        "PropertyDescriptors",
                        System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If method IsNot Nothing Then
                ' Invoke gets Nothing as the target because the method is shared, and Nothing for
                ' the arguments because it is called with no parameters; the result is cast to
                ' PropertyDescriptorCollection.
                Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            Else
                ' If the item type has no such method, the standard TypeDescriptor properties of
                ' the concrete type are returned instead, so callers always get a collection.
                Return ComponentModel.TypeDescriptor.GetProperties(holdType)
            End If
        End Function


#End Region

#End Region

	End Class
End Namespace
