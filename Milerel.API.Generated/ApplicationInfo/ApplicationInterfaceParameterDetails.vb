' Provides a strongly typed collection of ApplicationInterfaceParameterDetail objects on top of
' the generic BusinessObjectCollection. InitializeClass records the list and item types and
' resolves their API types. InitializeSchema then describes how each item maps to the
' APP_INTERFACE_PARAMETER_DTL table, including a six-part key. Fill turns those six key values
' into filter criteria before loading. Find and FindAll search the result of Expand, and the Add,
' Remove and Expand wrappers cast the base results to the concrete types.
Namespace ApplicationInfo

    <System.Serializable()> _
    <System.ComponentModel.Description("ApplicationInterfaceParameterDetails")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class ApplicationInterfaceParameterDetails
        Inherits Milerel.API.Core.BusinessObjectCollection


#Region " Class Attributes "

        ''' <summary>
        ''' One logger is shared by every instance of this class; it only writes Debug messages on
        ''' method entry and exit.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor; all setup is left to
        ''' the base class and the InitializeClass and InitializeSchema overrides.
        ''' </summary>
        Public Sub New()
            MyBase.new()
        End Sub

        ''' <summary>
        ''' Carries the caller's user, organization and organization unit context into the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates a named collection attached to a parent business object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, which the runtime calls when rebuilding an instance of this
        ''' Serializable class; the base restores the state from info.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


#End Region

#Region " Class Methods "

        ''' <summary>
        ''' Sets the default name only when Name is empty, so a name already given (for example
        ''' through the Name/ParentObject constructor) is kept. _List and _Item hold the interface
        ''' types, and _ListType and _ItemType hold what [Global].App.GetAPITypeForInterface returns
        ''' for them. InitializeSchema reads _List, so _List must be set before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If MyBase.Name.Length = 0 Then MyBase.Name = "ApplicationInterfaceParameterDetails"
            MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            _List = GetType(ApplicationInterfaceParameterDetails)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationInterfaceParameterDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Returns Nothing for an out-of-range index instead of throwing: with Count = 3, indexes 0
        ''' to 2 return items, while 3 or -1 return Nothing. The non-short-circuit And evaluates
        ''' both comparisons, which is harmless here because both are plain integer checks.
        ''' DirectCast throws InvalidCastException if the stored item is not an
        ''' ApplicationInterfaceParameterDetail.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationInterfaceParameterDetail
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ApplicationInterfaceParameterDetail)
                Else
                    Return Nothing
                End If

            End Get

        End Property

#End Region

#Region " Strongly Typed HelperMethods "

        ''' <summary>
        ''' Searches the collection returned by Expand(), not just the items currently held in Me.
        ''' </summary>
        Public Shadows Function Find _
            (ByVal Match As Predicate(Of ApplicationInterfaceParameterDetail)) As ApplicationInterfaceParameterDetail

            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationInterfaceParameterDetail))")

            ' The null check comes before Expand, so a missing predicate fails fast without any
            ' expansion work.
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")

            Dim CurrentList As ApplicationInterfaceParameterDetails = Me.Expand()
            ' LINQ evaluates lazily, so the predicate runs item by item and stops at the first
            ' match; when nothing matches, FirstOrDefault returns Nothing.
            Return CurrentList.Select(Function(obj) DirectCast(obj, ApplicationInterfaceParameterDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Like Find, FindAll works over Expand(), but it calls the predicate on every item. It
        ''' returns a new List, which is empty when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll _
            (ByVal Match As Predicate(Of ApplicationInterfaceParameterDetail)) As List(Of ApplicationInterfaceParameterDetail)

            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationInterfaceParameterDetail))")

            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")

            Dim CurrentList As ApplicationInterfaceParameterDetails = Me.Expand()
            ' ToList copies the matching references into a separate list, so adding to or removing
            ' from that list does not change this collection.
            Return CurrentList.Select(Function(obj) DirectCast(obj, ApplicationInterfaceParameterDetail)).Where(Function(obj) Match(obj)).ToList()

        End Function

        ''' <summary>
        ''' Shadows hides the base Expand so that callers get the concrete collection type without
        ''' casting it themselves; DirectCast throws if the base returns a different type.
        ''' </summary>
        Public Shadows Function Expand() As ApplicationInterfaceParameterDetails

            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand, ApplicationInterfaceParameterDetails)

        End Function

        ''' <summary>
        ''' Passes newFilter to the base Expand and casts the result to this collection type.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ApplicationInterfaceParameterDetails

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ApplicationInterfaceParameterDetails)

        End Function

        ''' <summary>
        ''' The append flag is passed to the base unchanged; its effect is decided entirely by the
        ''' base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As ApplicationInterfaceParameterDetails

            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationInterfaceParameterDetails)

        End Function
        ''' <summary>
        ''' Loads the rows that match all six key values at once. The filter names are added in
        ''' schema key order: OrganizationId (1), OrganizationUnitId (2), InterfaceName (3),
        ''' RecordType (4), InterfaceExt (5) and ParameterName (6).
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As System.String, ByVal OrganizationUnitId As System.String, ByVal InterfaceName As System.String, ByVal RecordType As System.String, ByVal InterfaceExt As System.String, ByVal ParameterName As System.String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal InterfaceName As String,ByVal RecordType As String,ByVal InterfaceExt As String,ByVal ParameterName As String)")
            ' Resetting first clears criteria left by an earlier Fill or a caller, so the new
            ' values do not combine with stale ones.
            Me.Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("InterfaceName", InterfaceName)
            Filter.Add("RecordType", RecordType)
            Filter.Add("InterfaceExt", InterfaceExt)
            Filter.Add("ParameterName", ParameterName)
            ' The parameterless Fill performs the actual load, using the filter built just above.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base Add, which is the new item's index when the base
        ''' appends at the end: with 2 items before the call, Count becomes 3 and the method returns
        ''' 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationInterfaceParameterDetail) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationInterfaceParameterDetail)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function


        ''' <summary>
        ''' The base Add creates the new item itself; this overload only casts it to the concrete
        ''' detail type.
        ''' </summary>
        Public Overridable Overloads Function Add() As ApplicationInterfaceParameterDetail
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ApplicationInterfaceParameterDetail)
        End Function

        ''' <summary>
        ''' Typed overload that restricts the argument to ApplicationInterfaceParameterDetail before
        ''' delegating to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationInterfaceParameterDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationInterfaceParameterDetail)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " Schema "

        ''' <summary>
        ''' Builds one Schema and registers it through Schemas.Add at the end. Called with no
        ''' arguments, Name becomes _List.FullName and ItemCaption becomes "Application Interface
        ''' Parameter Detail". A non-empty strFullName or strItemCaption replaces the matching
        ''' default.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Milerel.API.Core.Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' _List is set in InitializeClass; if this runs before that, _List is Nothing and
                ' reading FullName throws.
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Application Interface Parameter Detail"
            End If

            ' Binds the schema to a database table rather than another kind of database object,
            ' and turns on the primary search group.
            objSchema.TableName = "APP_INTERFACE_PARAMETER_DTL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' Columns ADDOPER/ADDDATE and MODOPER/MODDATE form the audit pair; only the "added"
            ' pair is marked required.
            Dim objAddedByProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objAddedByProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                ' AddedBy is required, with a length from 0 to 20 characters.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objAddedByProperty)

            Dim objAddedOnProperty As New Milerel.API.Core.DateValuePropertyInfo
            With objAddedOnProperty
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The default is the server's date with the time part removed (midnight). It is
                ' computed once, when this method runs, and not again for each new row.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            objSchema.Add(objAddedOnProperty)

            ' ChangedBy has the same 20-character limit as AddedBy but is not required.
            Dim objChangedByProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objChangedByProperty
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objChangedByProperty)

            ' ChangedOn has no default value and is not required.
            Dim objChangedOnProperty As New Milerel.API.Core.DateValuePropertyInfo
            With objChangedOnProperty
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objChangedOnProperty)

            ' ConcurrencyId is a required Int64 that starts at 0, with allowed values from
            ' -999999999999 to 999999999999.
            Dim objConcurrencyIdProperty As New Milerel.API.Core.LongValuePropertyInfo
            With objConcurrencyIdProperty
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objConcurrencyIdProperty)

            ' DisplaySequence is stored as text up to 8000 characters, not as a number, so values
            ' compare as strings.
            Dim objDisplaySequenceProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objDisplaySequenceProperty
                .Name = "DisplaySequence"
                .ColumnName = "DISPLAY_SEQUENCE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Display Sequence"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objSchema.Add(objDisplaySequenceProperty)

            ' EncryptedFlag defaults to False; its TypeRef is YES_NO even though the .NET type is
            ' Boolean.
            Dim objEncryptedFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
            With objEncryptedFlagProperty
                .Name = "EncryptedFlag"
                .ColumnName = "ENCRYPTED_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Encrypted"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objEncryptedFlagProperty)

            ' InterfaceExt is key part 5 and is locked on update, so it can be set when a row is
            ' added but not changed afterward. It is also the only property here marked for
            ' advanced search.
            Dim objInterfaceExtProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objInterfaceExtProperty
                .Name = "InterfaceExt"
                .ColumnName = "INTERFACE_EXT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Interface Detail"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 5
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(objInterfaceExtProperty)

            ' InterfaceName is key part 3 and is also locked on update; no length limits are set
            ' here.
            Dim objInterfaceNameProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objInterfaceNameProperty
                .Name = "InterfaceName"
                .ColumnName = "INTERFACE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Interface Name"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objInterfaceNameProperty)

            ' OrganizationId is key part 1, is required and holds up to 8 characters. Unlike key
            ' parts 3 to 5, it is not marked read-only on update.
            Dim objOrganizationIdProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objOrganizationIdProperty
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationIdProperty)

            ' OrganizationUnitId is key part 2, with the same rules as OrganizationId: required,
            ' up to 8 characters, and not locked on update.
            Dim objOrganizationUnitIdProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objOrganizationUnitIdProperty
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitIdProperty)

            ' ParameterName is key part 6, is required and holds up to 80 characters. It is not
            ' locked on update.
            Dim objParameterNameProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objParameterNameProperty
                .Name = "ParameterName"
                .ColumnName = "PARAMETER_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parameter Name"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 6
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.Add(objParameterNameProperty)

            ' ParameterValue is not part of the key and is not required; it holds up to 80
            ' characters.
            Dim objParameterValueProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objParameterValueProperty
                .Name = "ParameterValue"
                .ColumnName = "PARAMETER_VALUE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parameter Value"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.Add(objParameterValueProperty)

            ' RecordType is key part 4 and is locked on update, but IsRequired is not set, unlike
            ' the other five key parts.
            Dim objRecordTypeProperty As New Milerel.API.Core.StringValuePropertyInfo
            With objRecordTypeProperty
                .Name = "RecordType"
                .ColumnName = "RECORD_TYPE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Record Type"
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objRecordTypeProperty)

            ' Unlike EncryptedFlag, RequiredFlag has no DefaultValue.
            Dim objRequiredFlagProperty As New Milerel.API.Core.BooleanValuePropertyInfo
            With objRequiredFlagProperty
                .Name = "RequiredFlag"
                .ColumnName = "REQUIRED_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Required Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objRequiredFlagProperty)

            ' Registering the schema is the last step, after every property has been added to it.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the item's API type and, if that type exposes a public static
        ''' PropertyDescriptors method (an inherited one counts through FlattenHierarchy), returns
        ''' what that method returns. Otherwise it falls back to the standard
        ''' TypeDescriptor.GetProperties for that type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim objType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameterDetail))
            Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod( _
            "PropertyDescriptors", _
            Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy _
                                                                              )
            If Not objMethod Is Nothing Then
                ' Invoke is called with no target, because the method is static, and with no
                ' arguments, so the found method must take no parameters or the reflection call
                ' throws.
                Return DirectCast(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            Else
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            End If
        End Function

#End Region

    End Class

End Namespace
