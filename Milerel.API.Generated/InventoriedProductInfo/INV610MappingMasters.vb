' Provides a typed collection of INV610MappingMaster business objects stored in the
' INV610_MAPPING_MASTER table, layered over BusinessObjectCollection. InitializeClass records the
' list and item interface types and the concrete API types that [Global].App resolves for them.
' InitializeSchema then builds the column schema, falling back to the list type's full name, so it
' relies on _List having been set. The indexer, Find, FindAll, Expand, Add and Remove members
' shadow the base versions only to log and to return typed results. Fill builds a three-part key
' filter before delegating to the base load, and the shared PropertyDescriptors goes to the
' resolved item type for binding metadata.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace InventoriedProductInfo
    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below so instances can
    ''' round-trip through .NET serialization, while Bindable and ListBindable expose the collection
    ''' to data binding.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("INV610MappingMasters")>
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class INV610MappingMasters : Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by all instances and is used only for debug tracing on entry to
        ''' each member.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' All setup is left to the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub
        ''' <summary>
        ''' Passes the user and organization context straight to the base collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of an existing business object; both arguments
        ''' go unchanged to the base constructor.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByRef ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor required by the serialization pattern that the Serializable
        ''' attribute enables.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub


        ''' <summary>
        ''' The default name is applied only when Name is empty, so a name already supplied, for
        ''' example through the named constructor, is kept.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Name.Length = 0 Then Name = "INV610MappingMasters"

            ' Tags the collection with the InventoriedProductInfo namespace enumeration value.
            MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.InventoriedProductInfo

            ' _List and _Item hold the interface types, and _ListType and _ItemType hold the
            ' concrete API types resolved for them; InitializeSchema reads _List.FullName as its
            ' fallback schema name.
            _List = GetType(INV610MappingMasters)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(INV610MappingMaster)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ' ////////////////////////////////////////////////////////////
        ' // Base class override
        ' ////////////////////////////////////////////////////////////

        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As INV610MappingMaster
            Get
                ' Out-of-range indexes return Nothing instead of throwing: with Count = 3, index 3
                ' or -1 yields Nothing, while 0 through 2 return the cast item.
                If nIndex >= 0 And nIndex < Me.Count Then Return DirectCast(MyBase.Item(nIndex), INV610MappingMaster)
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' The null check runs before Expand, so a missing predicate fails fast without loading
        ''' anything.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of INV610MappingMaster)) As INV610MappingMaster
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of INV610MappingMaster))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Searches the expanded collection rather than only the items currently held, so
            ' matches can come from rows Expand brings in.
            Dim exp As INV610MappingMasters = Me.Expand
            ' FirstOrDefault returns Nothing when no item satisfies the predicate.
            Return (From o As INV610MappingMaster In exp Where Match(o)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Validates and expands in the same way as Find, but collects every match.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of INV610MappingMaster)) As List(Of INV610MappingMaster)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of INV610MappingMaster))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim exp As INV610MappingMasters = Me.Expand
            ' ToList always returns a new list, which is empty rather than Nothing when nothing
            ' matches.
            Return (From o As INV610MappingMaster In exp Where Match(o)).ToList
        End Function

        ''' <summary>
        ''' Each Expand overload calls the matching base overload and narrows its result to this
        ''' collection type on return.
        ''' </summary>
        Public Shadows Function Expand() As INV610MappingMasters
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' The filter is passed unchanged to the base expansion.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As INV610MappingMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is handed through unchanged, so its meaning is whatever the base Expand
        ''' gives it.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As INV610MappingMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Reset clears earlier conditions so criteria do not pile up across calls; the three
        ''' values match key positions 1 to 3 in the schema, so Fill("O1", "U1", "W1") loads rows
        ''' for a single warehouse.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal WarehouseId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal WarehouseId As String)")
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("WarehouseId", WarehouseId)
            ' The parameterless base Fill runs against the filter that was just built.
            Fill()
        End Sub

        ''' <summary>
        ''' Returns the new item's index as Count - 1 after the add: with 4 items before, Count
        ''' becomes 5 and 4 is returned, which holds when the base appends at the end.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As InventoriedProductInfo.INV610MappingMaster) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As InventoriedProductInfo.INV610MappingMaster)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function


        ''' <summary>
        ''' The base creates the new item; the DirectCast throws if that item is not an
        ''' INV610MappingMaster.
        ''' </summary>
        Public Overridable Shadows Function Add() As InventoriedProductInfo.INV610MappingMaster
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), InventoriedProductInfo.INV610MappingMaster)
        End Function

        ''' <summary>
        ''' A typed pass-through to the base Remove, adding only the debug trace.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As InventoriedProductInfo.INV610MappingMaster)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As InventoriedProductInfo.INV610MappingMaster)")
            MyBase.Remove(Item)
        End Sub

        ' ////////////////////////////////////////////////////////////
        ' // Schema
        ' ////////////////////////////////////////////////////////////

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' A caller may override the schema name and item caption; a null or empty argument
            ' falls back to _List.FullName or the fixed caption.
            _logger.Debug("Entering InitializeSchema")
            Dim aInvDistributionInfoSchema As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                aInvDistributionInfoSchema.Name = strFullName
            Else
                aInvDistributionInfoSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                aInvDistributionInfoSchema.ItemCaption = strItemCaption
            Else
                aInvDistributionInfoSchema.ItemCaption = "INV610 Mapping Master"
            End If

            ' Binds the schema to the INV610_MAPPING_MASTER table and marks the database object as
            ' a table.
            aInvDistributionInfoSchema.TableName = "INV610_MAPPING_MASTER"
            aInvDistributionInfoSchema.UsePrimarySearchGroup = True
            aInvDistributionInfoSchema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' Each property info links a property Name to its ColumnName, with TypeRef naming the
            ' column's domain type and Min/Max bounds limiting length or value.
            Dim addedBy As New StringValuePropertyInfo
            With addedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "user_name"
                .MinLength = 0
                .MaxLength = 20
            End With

            aInvDistributionInfoSchema.Add(addedBy)

            ' Like AddedBy, AddedOn is required and carries a default.
            Dim addedOn As New DateValuePropertyInfo
            With addedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' DateTime.Today is evaluated once, when this method runs, so the default is the
                ' date on which the schema was built and not the date a row is created.
                .DefaultValue = DateTime.Today.Date
            End With

            aInvDistributionInfoSchema.Add(addedOn)

            ' ChangedBy and ChangedOn set no IsRequired and no default, unlike the Added pair.
            Dim changedBy As New StringValuePropertyInfo
            With changedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With

            aInvDistributionInfoSchema.Add(changedBy)

            Dim changedOn As New DateValuePropertyInfo
            With changedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With

            aInvDistributionInfoSchema.Add(changedOn)

            ' ConcurrencyId is required and defaults to 0, with its value limited to plus or minus
            ' 999999999999.
            Dim concurrencyId As New LongValuePropertyInfo
            With concurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With

            aInvDistributionInfoSchema.Add(concurrencyId)

            ' FixedFieldLength is optional and limited to 0 through 99999.
            Dim fixedFieldLength As New DecimalValuePropertyInfo
            With fixedFieldLength
                .Name = "FixedFieldLength"
                .ColumnName = "FIXED_FIELD_LENGTH"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fixed Field Length"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With

            aInvDistributionInfoSchema.Add(fixedFieldLength)

            ' OrganizationId is key position 1; IsReadOnly.OnUpdate marks it read-only on update,
            ' and the same holds for the other two key columns.
            Dim organizationId As New StringValuePropertyInfo
            With organizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With

            aInvDistributionInfoSchema.Add(organizationId)

            ' OrganizationUnitId is key position 2 and shares the ORG TypeRef with OrganizationId.
            Dim organizationUnitId As New StringValuePropertyInfo
            With organizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With

            aInvDistributionInfoSchema.Add(organizationUnitId)


            ' WarehouseId is key position 3 and, unlike the two organization keys, sets a length
            ' range of 1 to 24.
            Dim warehouseId As New StringValuePropertyInfo
            With warehouseId
                .Name = "WarehouseId"
                .ColumnName = "WAREHOUSE_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Warehouse Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 1
                .MaxLength = 24
            End With

            aInvDistributionInfoSchema.Add(warehouseId)

            ' Each of the four code properties resolves through the AppCodeLookup lookup, with a
            ' Subsystem parameter of INV and a Type parameter that differs per column.
            Dim dateFormatCode As New CodePropertyInfo
            With dateFormatCode
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeProperty
                .LookupName = "AppCodeLookup"
                .Name = "DateFormatCode"
                .ColumnName = "DATE_FORMAT_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Date Format Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "INV", False))
                .Parameters.Add(New CodeParameter("Type", "DATE_FORMAT", False))
            End With

            aInvDistributionInfoSchema.Add(dateFormatCode)

            ' Uses the same code lookup with the DELIMITER type.
            Dim delimiterCode As New CodePropertyInfo
            With delimiterCode
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeProperty
                .LookupName = "AppCodeLookup"
                .Name = "DelimiterCode"
                .ColumnName = "DELIMITER_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Delimiter Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "INV", False))
                .Parameters.Add(New CodeParameter("Type", "DELIMITER", False))
            End With

            aInvDistributionInfoSchema.Add(delimiterCode)

            ' Uses the same code lookup with the ENCLOSED_BY type.
            Dim enclosedByCode As New CodePropertyInfo
            With enclosedByCode
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeProperty
                .LookupName = "AppCodeLookup"
                .Name = "EnclosedByCode"
                .ColumnName = "ENCLOSED_BY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Enclosed By Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "INV", False))
                .Parameters.Add(New CodeParameter("Type", "ENCLOSED_BY", False))
            End With

            aInvDistributionInfoSchema.Add(enclosedByCode)

            ' FileFormatCode is the only one of the four code properties marked required.
            Dim fileFormatCode As New CodePropertyInfo
            With fileFormatCode
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.CodeProperty
                .LookupName = "AppCodeLookup"
                .Name = "FileFormatCode"
                .ColumnName = "FILE_FORMAT_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "File Format Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "INV", False))
                .Parameters.Add(New CodeParameter("Type", "FILE_FORMAT", False))
            End With

            aInvDistributionInfoSchema.Add(fileFormatCode)

            ' The schema is registered only after all thirteen property infos have been added to
            ' it.
            Schemas.Add(aInvDistributionInfoSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Reflects on the concrete item type for a public static PropertyDescriptors method,
        ''' including inherited ones through FlattenHierarchy.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim aClassType As Type = [Global].App.GetAPITypeForInterface(GetType(INV610MappingMaster))
            Dim aMM As System.Reflection.MethodInfo = aClassType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If aMM Is Nothing Then
                ' When no such method exists, the standard TypeDescriptor properties of the
                ' concrete type are returned.
                Return System.ComponentModel.TypeDescriptor.GetProperties(aClassType)
            Else
                ' The method is invoked with no target and no arguments, and its Object result is
                ' narrowed to PropertyDescriptorCollection.
                Return aMM.Invoke(Nothing, Nothing)
            End If
        End Function

    End Class
End Namespace
