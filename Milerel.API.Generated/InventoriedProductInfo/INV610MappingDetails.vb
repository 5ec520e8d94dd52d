' Provides a typed collection of mapping-detail business objects stored in the
' INV610_MAPPING_DETAIL table. InitializeClass records the list and item types, and
' InitializeSchema later reads _List.FullName from them, so it depends on InitializeClass having
' run first. InitializeSchema describes every column and marks four of them as the key. Fill
' builds a filter from those four key values and then loads. Find and FindAll apply a predicate to
' the result of Expand(), and the shared PropertyDescriptors function describes the concrete item
' type for UI binding.
Imports System.Reflection
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.Logging


Namespace InventoriedProductInfo
    <Serializable()>
    <Description("INV610MappingDetails")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class INV610MappingDetails
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by all instances, and every member writes its entry and exit traces
        ''' to it at Debug level.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' The user, organization and organization-unit ids are passed to the base constructor
        ''' unchanged; the lowercase spelling refers to the same parameters because Visual Basic
        ''' names are case-insensitive.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, orgid, orgunitid)
        End Sub
        ''' <summary>
        ''' Builds the collection with a name under a parent business object, leaving all handling
        ''' of both arguments to the base class.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(name, ParentObject)
        End Sub

        'This constructor is used specifically for Serialization. It should not be used for any other purpose!
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' The default name is applied only when Name is empty, so a name that is already set,
            ' for example one given through the named constructor, is kept.
            If Me.Name.Length = 0 Then Me.Name = "INV610MappingDetails"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.InventoriedProductInfo
            ' _List and _Item hold the declared types, while GetAPITypeForInterface maps each one
            ' to the type registered with the application, so the concrete list and item types can
            ' differ from these declarations.
            _List = GetType(INV610MappingDetails)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(INV610MappingDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As INV610MappingDetail
            Get
                ' Out-of-range indexes return Nothing instead of throwing: with Count = 3, indexes
                ' 0 to 2 return items, while 3 or -1 return Nothing. And evaluates both
                ' comparisons, which is harmless here because neither has side effects.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), INV610MappingDetail)
                End If
                Return Nothing
            End Get
        End Property

        Public Overloads Function Find(ByVal Match As Predicate(Of INV610MappingDetail)) As INV610MappingDetail
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of INV610MappingDetail))")
            ' A null predicate is rejected before Expand runs, so no loading happens for an
            ' invalid call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over Expand() rather than only the items already in the list. Each
            ' object is cast to the item type before the predicate sees it, and the first match is
            ' returned, or Nothing when nothing matches.
            Return Me.Expand().Select(Of INV610MappingDetail)(Function(obj) CType(obj, INV610MappingDetail)).Where(Function(innerObj) Match(innerObj)).FirstOrDefault()

        End Function

        Public Overloads Function FindAll(ByVal Match As Predicate(Of INV610MappingDetail)) As List(Of INV610MappingDetail)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of INV610MappingDetail))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' This follows the same path as Find but collects every match into a new List; when
            ' nothing matches the list is empty rather than Nothing.
            Return Me.Expand().Select(Of INV610MappingDetail)(Function(obj) CType(obj, INV610MappingDetail)).Where(Function(innerObj) Match(innerObj)).ToList()

        End Function

        ''' <summary>
        ''' These Expand overloads only log and forward to the base, and they return the result
        ''' typed as this collection so callers need no cast.
        ''' </summary>
        Public Overloads Function Expand() As INV610MappingDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As INV610MappingDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As INV610MappingDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, _
                    ByVal WarehouseId As String, ByVal SequenceNumber As Decimal)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal WarehouseId As String,ByVal SequenceNumber As Decimal)")
            ' The filter is reset first so criteria from an earlier Fill or filter setup do not
            ' combine with the new key values.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("WarehouseId", WarehouseId)
            ' The filter takes strings, so the decimal key is converted with CStr; for example, 5D
            ' becomes "5" and 12.5D becomes "12.5".
            Filter.Add("SequenceNumber", CStr(SequenceNumber))
            ' The parameterless Fill does the actual load using the filter built above, whose four
            ' columns are exactly the schema's key positions 1 to 4.
            Fill()
        End Sub
        ''' <summary>
        ''' Count - 1 is the new item's position when the base appends it at the end; for example,
        ''' adding to an empty collection gives Count = 1 and returns 0.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As INV610MappingDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As InventoriedProductInfo.INV610MappingDetail)")
            MyBase.Add(CType(Item, BusinessObject))
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and adds the new item, and it is returned typed as the item interface.
        ''' </summary>
        Public Overridable Overloads Function Add() As INV610MappingDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        ''' <summary>
        ''' The item is widened to BusinessObject so the base Remove overload is chosen instead of
        ''' this one.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As INV610MappingDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As InventoriedProductInfo.INV610MappingDetail)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' Builds one Schema and registers it in Schemas. Empty or Nothing arguments fall back to
        ''' _List.FullName for the name and to the fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Schema
            objSchema = New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "INV610 Mapping Detail"
            End If

            ' Every property below maps to a column of this table through its ColumnName.
            objSchema.TableName = "INV610_MAPPING_DETAIL"


            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.CONSTANT_TABLE

            ' The audit columns differ: AddedBy and AddedOn are required and have defaults, while
            ' ChangedBy and ChangedOn are optional and have none.
            Dim objAddedBy As New StringValuePropertyInfo
            With objAddedBy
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = "user_name"
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)
            Dim objAddedOn As New DateValuePropertyInfo
            With objAddedOn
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                ' Date.Today is read once, when this schema is built, so the stored default is the
                ' date of initialization rather than the date a row is added.
                .DefaultValue = Date.Today.Date
            End With
            objSchema.Add(objAddedOn)
            Dim objChangedBy As New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)
            Dim objChangedOn As New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
            End With
            objSchema.Add(objChangedOn)
            ' ConcurrencyId is required, starts at 0 and is limited to plus or minus 999999999999,
            ' a range that fits comfortably in a Long.
            Dim objConcurrencyId As New LongValuePropertyInfo
            With objConcurrencyId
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objConcurrencyId)
            ' FieldLength is optional, defaults to 0 and must stay between 0 and 99999.
            Dim objFieldLength As New DecimalValuePropertyInfo
            With objFieldLength
                .Name = "FieldLength"
                .ColumnName = "FIELD_LENGTH"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Field Length"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(objFieldLength)
            ' The key runs in this order: OrganizationId 1, OrganizationUnitId 2, WarehouseId 3
            ' and SequenceNumber 4. The first three are read-only on update, so they can be set
            ' only when a row is created.
            Dim objOrganizationId As New StringValuePropertyInfo
            With objOrganizationId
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
            End With
            objSchema.Add(objOrganizationId)
            Dim objOrganizationUnitId As New StringValuePropertyInfo
            With objOrganizationUnitId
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
            End With
            objSchema.Add(objOrganizationUnitId)
            ' SequenceNumber is key position 4 with no default and a range of 0 to 99999. Unlike
            ' the other key columns, it is not marked read-only on update.
            Dim objSequenceNumber As New DecimalValuePropertyInfo
            With objSequenceNumber
                .Name = "SequenceNumber"
                .ColumnName = "SEQUENCE_NO"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sequence Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(objSequenceNumber)
            ' MinLength 1 means an empty warehouse id fails the length rule, while ids of up to 24
            ' characters are accepted.
            Dim objWarehouseId As New StringValuePropertyInfo
            With objWarehouseId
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .MinLength = 1
                .MaxLength = 24
            End With
            objSchema.Add(objWarehouseId)
            ' FieldNameCode is a code property rather than a plain value, and its values come from
            ' the application code lookup narrowed by the Subsystem "INV" and Type "INV610"
            ' parameters.
            Dim objFieldNameCode As New CodePropertyInfo
            With objFieldNameCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "FieldNameCode"
                .ColumnName = "FIELD_NAME_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Field Name Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .Parameters.Add(New CodeParameter("Subsystem", "INV", False))
                .Parameters.Add(New CodeParameter("Type", "INV610", False))
            End With
            objSchema.Add(objFieldNameCode)

            ' Nothing in the collection uses the schema until it has been added to Schemas.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Utility function for UI page
        ''' </summary>
        Public Shared Overloads Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The registered concrete item type is used, so any descriptor customizations on that
            ' type are honored.
            Dim newType As Type = [Global].App.GetAPITypeForInterface(GetType(INV610MappingDetail))
            Dim pdc As PropertyDescriptorCollection

            ' FlattenHierarchy lets a public static PropertyDescriptors inherited from a base
            ' class be found. When one exists it is invoked with no instance and no arguments, and
            ' its result is cast; otherwise TypeDescriptor reads the type's properties directly.
            Dim mi As MethodInfo = newType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                pdc = TypeDescriptor.GetProperties(newType)
            Else
                pdc = CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If

            Return pdc
        End Function

    End Class
End Namespace
