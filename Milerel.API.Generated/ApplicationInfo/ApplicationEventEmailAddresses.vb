' Wraps BusinessObjectCollection as a typed collection of ApplicationEventEmailAddress items that
' maps onto the APP_EVENT_EMAIL_ADDRESS table. InitializeClass records the collection and item
' interfaces and resolves their concrete types through App. InitializeSchema then describes
' thirteen columns, with their single key, length limits and code lookups. Most public members
' hand the work to the base class and cast the result to the specific types, while Find and
' FindAll call Expand first and filter the expanded items in memory. Fill by id replaces the
' conditions in the shared Filter before loading.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System
Imports TIMSS.Enumerations
Imports System.ComponentModel

Namespace ApplicationInfo
    ''' <summary>
    ''' Bindable and ListBindable mark the class for data binding, and Serializable works with the
    ''' serialization constructor further down.
    ''' </summary>
    <Description("ApplicationEventEmailAddresses")> _
    <ComponentModel.Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    <Serializable()> _
    Public Class ApplicationEventEmailAddresses
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance; each member writes Debug messages only, tracing
        ''' entry to and exit from its work.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Adds no setup of its own; only the base class's parameterless constructor runs.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' The user, organization and organization unit strings go straight to the base constructor
        ''' without any check here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection under the given name as a child of ParentObject, both passed to
        ''' the base constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Used when the runtime deserializes an instance; it only forwards info and context to the
        ''' base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Fills the protected fields that describe this collection: its name, namespace, and the
        ''' declared and concrete types of both the list and its items.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name already set is kept; only an empty name is replaced with the class name.
            If Me.Name.Length = 0 Then
                Me.Name = "ApplicationEventEmailAddresses"
            End If
            Me.MilerelNamespace = NamespaceEnum.ApplicationInfo
            ' Each declared type is assigned before the App lookup that reads it, so _ListType and
            ' _ItemType depend on _List and _Item being set first in this order.
            Me._List = GetType(ApplicationEventEmailAddresses)
            Me._ListType = App.GetAPITypeForInterface(_List)
            Me._Item = GetType(ApplicationEventEmailAddress)
            Me._ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ' Helper method that allows you to access objects in the collection by index, without having to cast the returned object
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationEventEmailAddress
            Get
                ' Out-of-range indexes return Nothing instead of throwing, so callers must check
                ' for Nothing; with three items, index 3 or -1 gives Nothing while 0 to 2 return
                ' items.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ' Returns the first object that returns True for the given match function.
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationEventEmailAddress)) As ApplicationEventEmailAddress
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEventEmailAddress))")

            ' A null predicate fails at once, before Expand runs, so a bad argument never triggers
            ' a load.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over what Expand returns, not only the items already held, so which
            ' items are searched depends on the base Expand.
            Dim ExpandedBOCollection As ApplicationEventEmailAddresses = Expand()

            ' DirectCast means an element of another type raises InvalidCastException when the
            ' query is enumerated rather than being skipped.
            Dim ConvertedList = From obj As BusinessObject In ExpandedBOCollection Select DirectCast(obj, ApplicationEventEmailAddress)

            ' Enumeration stops at the first match; with no match or no items the result is
            ' Nothing.
            Return ConvertedList.Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ' Returns all objects that return True for the given match function. 
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationEventEmailAddress)) As List(Of ApplicationEventEmailAddress)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEventEmailAddress))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim ExpandedBOCollection As ApplicationEventEmailAddresses = Expand()

            ' Same expand-then-cast steps as Find, so the same cast rule applies.
            Dim ConvertedList = From obj As BusinessObject In ExpandedBOCollection Select DirectCast(obj, ApplicationEventEmailAddress)

            ' ToList builds a new list in collection order; with no match it is empty, not
            ' Nothing.
            Return ConvertedList.Where(Function(obj) Match(obj)).ToList()
        End Function

        ' Just a rename of the base Expand() method so that the return object is cast as the proper collection type
        Public Shadows Function Expand() As ApplicationEventEmailAddresses
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast expects the base Expand to return an instance of this collection type;
            ' any other type throws InvalidCastException.
            Return DirectCast(MyBase.Expand(), ApplicationEventEmailAddresses)
        End Function

        'Just a rename of the base Expand() method so that the return object is cast as the proper collection type
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationEventEmailAddresses
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter goes to the base unchanged; the cast rule of Expand() applies here too.
            Return DirectCast(MyBase.Expand(newFilter), ApplicationEventEmailAddresses)
        End Function

        'Just a rename of the base Expand() method so that the return object is cast as the proper collection type
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationEventEmailAddresses
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' append is passed through untouched; what it changes is decided by the base Expand.
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationEventEmailAddresses)
        End Function

        Public Overridable Overloads Sub Fill(ByVal ApplicationEventEmailAddressId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ApplicationEventEmailAddressId As Long)")
            ' Clearing first keeps earlier conditions on this collection from narrowing the load;
            ' afterwards the Filter holds only the id condition.
            Filter.Reset()
            ' The id is added as text, so 42 becomes "42", under the
            ' ApplicationEventEmailAddressId property that InitializeSchema maps to the key column
            ' APP_EVENT_EMAIL_ADDRESS_ID.
            Filter.Add("ApplicationEventEmailAddressId", CStr(ApplicationEventEmailAddressId))
            ' The parameterless Fill performs the load using the filter just built.
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As ApplicationEventEmailAddress) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationEventEmailAddress)")
            ' The returned index is Count - 1 read after the base Add, so with three items
            ' beforehand it is 3; it points at the new item as long as the base appends at the
            ' end.
            MyBase.Add(Item)
            Return Count - 1
        End Function

        Public Overridable Overloads Function Add() As ApplicationEventEmailAddress
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item and this cast narrows it; an item of another type
            ' makes DirectCast throw.
            Return DirectCast(MyBase.Add(), ApplicationEventEmailAddress)
        End Function

        Public Overridable Sub Remove(ByVal Item As ApplicationEventEmailAddress)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationEventEmailAddress)")
            ' Typed wrapper only; what happens for an item not in the collection is up to the base
            ' Remove.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds one Schema and registers it in Schemas; each property info pairs a property name
        ''' with its column and records its type, caption, whether it is required, and its length or
        ''' range limits.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim s As New Schema
            ' Empty or Nothing arguments fall back to defaults: the schema name to the full name
            ' of _List, which InitializeClass must already have set, and the caption to fixed
            ' text.
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Application Event Email Address"
            End If
            s.TableName = "APP_EVENT_EMAIL_ADDRESS"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' addedByInfo is created at its declaration, the others just before their With blocks;
            ' the result is the same.
            Dim addedByInfo As New StringValuePropertyInfo
            Dim addedOnInfo As DateValuePropertyInfo
            Dim addressIdInfo As LongValuePropertyInfo
            Dim changedByInfo As StringValuePropertyInfo
            Dim changedOnInfo As DateValuePropertyInfo
            Dim concurrencyIdInfo As LongValuePropertyInfo
            Dim emailAddressInfo As StringValuePropertyInfo
            Dim internalFlagInfo As BooleanValuePropertyInfo
            Dim organizationIdInfo, organizationUnitIdInfo, subsystemInfo As StringValuePropertyInfo
            Dim eventCodeInfo, recipientTypeCodeInfo As CodePropertyInfo
            With addedByInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' String limits here and below: 20 characters for ADDOPER and MODOPER, 100 for
                ' EMAIL_ADDRESS, 8 for ORG_ID and ORG_UNIT_ID, and 4 for SUBSYSTEM.
                .MaxLength = 20
            End With
            s.Add(addedByInfo)
            ' Unlike AddedBy, the AddedOn, ChangedBy and ChangedOn properties are not marked
            ' required.
            addedOnInfo = New DateValuePropertyInfo
            With addedOnInfo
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
            s.Add(addedOnInfo)
            addressIdInfo = New LongValuePropertyInfo
            With addressIdInfo
                .Name = "ApplicationEventEmailAddressId"
                .ColumnName = "APP_EVENT_EMAIL_ADDRESS_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Application Event Email Address Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                ' This is the only property with a key position, and the one Fill(id) filters on;
                ' it is marked auto-numbered with values from 0 to 999999999999.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(addressIdInfo)
            changedByInfo = New StringValuePropertyInfo
            With changedByInfo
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
            s.Add(changedByInfo)
            changedOnInfo = New DateValuePropertyInfo
            With changedOnInfo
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
            s.Add(changedOnInfo)
            concurrencyIdInfo = New LongValuePropertyInfo
            ' ConcurrencyId has the same 0 to 999999999999 range as the id but is neither a key
            ' nor required.
            With concurrencyIdInfo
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
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(concurrencyIdInfo)
            emailAddressInfo = New StringValuePropertyInfo
            With emailAddressInfo
                .Name = "EmailAddress"
                .ColumnName = "EMAIL_ADDRESS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Email"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 100
            End With
            s.Add(emailAddressInfo)
            internalFlagInfo = New BooleanValuePropertyInfo
            ' A Boolean property whose TypeRef is YES_NO, unlike the string and date columns
            ' around it.
            With internalFlagInfo
                .Name = "InternalFlag"
                .ColumnName = "INTERNAL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Internal"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            s.Add(internalFlagInfo)
            organizationIdInfo = New StringValuePropertyInfo
            With organizationIdInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            s.Add(organizationIdInfo)
            organizationUnitIdInfo = New StringValuePropertyInfo
            With organizationUnitIdInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            s.Add(organizationUnitIdInfo)
            subsystemInfo = New StringValuePropertyInfo
            With subsystemInfo
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 4
            End With
            s.Add(subsystemInfo)
            eventCodeInfo = New CodePropertyInfo
            With eventCodeInfo
                ' Both code properties use the CodeTableWithCategory lookup named AppCodeLookup;
                ' the two parameters pass Subsystem APP and Type EVENT to it.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTableWithCategory
                .LookupName = "AppCodeLookup"
                .Name = "EventCode"
                .ColumnName = "EVENT_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Event"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "EVENT", False))
            End With
            s.Add(eventCodeInfo)
            recipientTypeCodeInfo = New CodePropertyInfo
            With recipientTypeCodeInfo
                ' Same lookup setup as EventCode, differing only in the Type parameter,
                ' RECIPIENTS_TYPE.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTableWithCategory
                .LookupName = "AppCodeLookup"
                .Name = "RecipientTypeCode"
                .ColumnName = "RECIPIENT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Recipient Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "RECIPIENTS_TYPE", False))
            End With
            s.Add(recipientTypeCodeInfo)
            ' The schema is registered only after all thirteen property infos have been added to
            ' it.
            Schemas.Add(s)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so it needs no instance: it resolves the concrete item type through App and
        ''' looks for a public static PropertyDescriptors method on it, including ones inherited
        ''' from base classes through FlattenHierarchy.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim t As Type = App.GetAPITypeForInterface(GetType(ApplicationEventEmailAddress))
            Dim m As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the concrete type has no such method, the descriptors come from TypeDescriptor
            ' for that type.
            If m Is Nothing Then
                Return TypeDescriptor.GetProperties(t)
            End If
            ' The method is invoked with no arguments and no target; a result that is not a
            ' PropertyDescriptorCollection throws InvalidCastException.
            Return DirectCast(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function

    End Class
End Namespace
