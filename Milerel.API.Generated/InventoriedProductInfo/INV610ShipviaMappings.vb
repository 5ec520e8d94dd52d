' Exposes the rows of the INV610_SHIPVIA_MAPPING table as a strongly typed list of
' INV610ShipviaMapping items on top of BusinessObjectCollection, whose untyped members it wraps
' with casts. InitializeClass records the declared list and item types together with the
' implementation types that [Global].App maps them to. InitializeSchema then describes each
' column, its four-part key and its code lookup. Fill turns the four key values into Filter
' criteria before calling the base load. Find and FindAll search the result of Expand rather than
' only the items already held, and PropertyDescriptors resolves the implementation item type
' before delegating to it.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace InventoriedProductInfo
    
    '''<Summary>INV610ShipviaMappings</Summary>
    <System.Serializable()>
    <System.ComponentModel.Description("INV610ShipviaMappings")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class INV610ShipviaMappings
        Inherits BusinessObjectCollection
        
        ''' <summary>
        ''' One shared logger serves every instance; the Debug calls in each member trace entry into
        ''' and exit from the wrapped base operations.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        
        '''<Summary>INV610ShipviaMappings constructor</Summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<Summary>INV610ShipviaMappings constructor</Summary>
        '''<param name="UserId">UserId context value to be used when executing business object</param>
        '''<param name="OrgId">OrgId context value to be used when executing business object</param>
        '''<param name="OrgUnitId">OrgUnitId context value to be used when executing business object</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        '''<Summary>INV610ShipviaMappings constructor</Summary>
        '''<param name="Name">Name of object</param>
        '''<param name="ParentObject">Parent object</param>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Name and parent go straight to the base; InitializeClass replaces only a zero-length
            ' Name with the class name, so a non-empty name given here is kept.
            MyBase.New(Name, ParentObject)
        End Sub
        
        '''<Summary>INV610ShipviaMappings constructor</Summary>
        '''<param name="info">Serialization Info</param>
        '''<param name="context">Serialization context</param>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization hands its data directly to the base constructor, so no state of this
            ' class is read back here; everything it needs comes from InitializeClass and
            ' InitializeSchema.
            MyBase.New(info, context)
        End Sub
        
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A caller-supplied name survives; only an empty name falls back to the default
            ' "INV610ShipviaMappings".
            If (MyBase.Name.Length = 0) Then
                MyBase.Name = "INV610ShipviaMappings"
            End If
            MyBase.MilerelNamespace = NamespaceEnum.InventoriedProductInfo
            ' Each declared type is stored next to the type [Global].App resolves for it.
            ' InitializeSchema reads _List.FullName as its default schema name, so it depends on
            ' _List having been set here first.
            _List = GetType(INV610ShipviaMappings)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(INV610ShipviaMapping)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        '''<Summary>INV610ShipviaMappings indexer</Summary>
        '''<param name="nIndex">Index (zero based)</param>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As INV610ShipviaMapping
            Get
                ' An index outside 0 to Count-1 returns Nothing instead of throwing; with three
                ' items, index 3 or -1 both give Nothing. The non-short-circuit And evaluates both
                ' comparisons, which is harmless since neither has side effects.
                If ((nIndex >= 0)  _
                            And (nIndex < MyBase.Count)) Then
                    Return CType(MyBase.Item(nIndex),INV610ShipviaMapping)
                End If
                Return Nothing
            End Get
        End Property
        
        '''<Summary>Strongly types Find method</Summary>
        '''<param name="Match">Predicate</param>
        Public Shadows Function Find(ByVal Match As System.Predicate(Of INV610ShipviaMapping)) As INV610ShipviaMapping
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of INV610ShipviaMapping))")
            If (Match Is Nothing) Then
                Throw (New System.ArgumentNullException("Match"))
            End If
            ' Each element returned by Expand is cast to the item type and tested in order, and
            ' the first match is returned, or Nothing when none matches. Because Find is declared
            ' Shadows, a caller holding a base-class reference reaches the base Find instead of
            ' this one.
            Return Me.Expand.Select(Function(obj)CType(obj,INV610ShipviaMapping)).Where(Function(obj)Match(obj)).FirstOrDefault
        End Function
        
        '''<Summary>Strongly types Find method</Summary>
        '''<param name="Match">Predicate</param>
        Public Shadows Function FindAll(ByVal Match As System.Predicate(Of INV610ShipviaMapping)) As System.Collections.Generic.List(Of INV610ShipviaMapping)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of INV610ShipviaMapping))")
            If (Match Is Nothing) Then
                Throw (New System.ArgumentNullException("Match"))
            End If
            ' Same search as Find but collects every match into a new List; when nothing matches
            ' the result is an empty list, not Nothing.
            Return Me.Expand.Select(Function(obj)CType(obj,INV610ShipviaMapping)).Where(Function(obj)Match(obj)).ToList
        End Function
        
        '''<Summary>Strongly types Expand method</Summary>
        Public Overloads Function Expand() As INV610ShipviaMappings
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The base result is cast back to this collection type, so callers get typed access
            ' without casting; this depends on the base returning an instance of this class.
            Return CType(MyBase.Expand, INV610ShipviaMappings)
        End Function
        
        '''<Summary>Strongly types Expand method</Summary>
        '''<param name="newFilter">Specifies the Filter object that contains string representation of filter criteria related to FilterFields to be defined for the retrieved resource property. </param>
        Public Overloads Function Expand(ByVal newFilter As Filter) As INV610ShipviaMappings
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter passes through unchanged; how it is applied is decided by the base
            ' Expand.
            Return CType(MyBase.Expand(newFilter),INV610ShipviaMappings)
        End Function
        
        '''<Summary>Strongly types Expand method</Summary>
        '''<param name="newFilter">Specifies the Filter object that contains string representation of filter criteria related to FilterFields to be defined for the retrieved resource property. </param>
        '''<param name="append"></param>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As INV610ShipviaMappings
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is forwarded as is; its effect on existing items belongs to the base
            ' Expand.
            Return CType(MyBase.Expand(newFilter, append),INV610ShipviaMappings)
        End Function
        
        '''<Summary>Strongly typed Fill method</Summary>
        '''<param name="OrganizationId"></param>
        '''<param name="OrganizationUnitId"></param>
        '''<param name="WarehouseId"></param>
        '''<param name="VendorShipViaCode"></param>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As System.String, ByVal OrganizationUnitId As System.String, ByVal WarehouseId As System.String, ByVal VendorShipViaCode As System.String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal WarehouseId As String,ByVal VendorShipViaCode As String)")
            ' Reset clears criteria left by an earlier Fill or caller so they cannot narrow this
            ' load. The four values added next are the schema's key columns in key order:
            ' OrganizationId 1, OrganizationUnitId 2, WarehouseId 3, VendorShipViaCode 4.
            Filter.Reset
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("WarehouseId", WarehouseId)
            Filter.Add("VendorShipViaCode", VendorShipViaCode)
            ' The parameterless base Fill performs the load, using the Filter just built.
            Fill
        End Sub
        
        '''<Summary>Strongly types Add method</Summary>
        '''<param name="Item">Item being added</param>
        Public Overridable Overloads Function Add(ByVal Item As INV610ShipviaMapping) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As InventoriedProductInfo.INV610ShipviaMapping)")
            MyBase.Add(Item)
            ' The index is derived after the add as Count - 1, which presumes the base appends at
            ' the end; adding to a list of two items returns 2.
            Return (MyBase.Count - 1)
        End Function
        
        '''<Summary>Strongly types Add method</Summary>
        Public Overridable Overloads Function Add() As INV610ShipviaMapping
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates and adds the new item itself; this overload only casts it to the
            ' item type so its properties can be set directly.
            Return CType(MyBase.Add,INV610ShipviaMapping)
        End Function
        
        '''<Summary>Strongly types Remove method</Summary>
        '''<param name="Item">Item being removed</param>
        Public Overridable Overloads Sub Remove(ByVal Item As INV610ShipviaMapping)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As InventoriedProductInfo.INV610ShipviaMapping)")
            MyBase.Remove(Item)
        End Sub
        
        ''' <summary>
        ''' Builds the single schema for this collection. Empty arguments fall back to
        ''' _List.FullName for the name and to a fixed caption for the item caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema As Schema = New Schema
            If String.IsNullOrEmpty(strFullName) Then
                schema.Name = _List.FullName
            Else
                schema.Name = strFullName
            End If
            If String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = "INV610 Shipvia Mapping"
            Else
                schema.ItemCaption = strItemCaption
            End If
            ' The schema is bound to a table, not a view, and is flagged to use the primary search
            ' group.
            schema.TableName = "INV610_SHIPVIA_MAPPING"
            schema.UsePrimarySearchGroup = true
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' AddedBy and AddedOn are required and carry defaults. ChangedBy and ChangedOn further
            ' down are neither required nor defaulted, so rows that were never modified can leave
            ' them empty.
            Dim addedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With addedByPropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .MinLength = 0
                .MaxLength = 20
                .DefaultValue = "user_name"
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(addedByPropertyInfo)
            Dim addedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
            With addedOnPropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                ' Today.Date is evaluated once, when this schema is built, so the default is that
                ' day's date at midnight rather than the moment a row is added.
                .DefaultValue = System.DateTime.Today.Date
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(addedOnPropertyInfo)
            Dim changedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With changedByPropertyInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .MinLength = 0
                .MaxLength = 20
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(changedByPropertyInfo)
            Dim changedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
            With changedOnPropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(changedOnPropertyInfo)
            ' The concurrency column is a 64-bit value starting at 0 and bounded to twelve digits
            ' either side of zero, from -999,999,999,999 to 999,999,999,999.
            Dim concurrencyIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
            With concurrencyIdPropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(concurrencyIdPropertyInfo)
            ' OrganizationId, OrganizationUnitId and WarehouseId are key parts 1 to 3 and are
            ' read-only on update, so a saved row cannot be moved to another organization, unit or
            ' warehouse.
            Dim organizationIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With organizationIdPropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(organizationIdPropertyInfo)
            Dim organizationUnitIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With organizationUnitIdPropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(organizationUnitIdPropertyInfo)
            ' VendorShipViaCode is key part 4 but, unlike the other key parts, carries no OnUpdate
            ' read-only flag.
            Dim vendorShipViaCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With vendorShipViaCodePropertyInfo
                .Name = "VendorShipViaCode"
                .ColumnName = "VENDOR_SHIP_VIA_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Vendor Ship Via Code"
                .IsValueType = true
                .IsRequired = true
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(vendorShipViaCodePropertyInfo)
            Dim warehouseIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With warehouseIdPropertyInfo
                .Name = "WarehouseId"
                .ColumnName = "WAREHOUSE_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Warehouse Id"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                ' MinLength 1 rejects an empty warehouse id, and MaxLength caps it at 24
                ' characters.
                .MinLength = 1
                .MaxLength = 24
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(warehouseIdPropertyInfo)
            ' MilerelShipviaCode is the only code-typed property. It is resolved through
            ' AppCodeLookup, with Subsystem and Type parameters narrowing the lookup to ORD /
            ' SHIP_VIA codes, so each row maps one vendor code to a code from that list.
            Dim milerelShipviaCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo
            With milerelShipviaCodePropertyInfo
                .LookupType = LookupEnums.LookupConfigType.Auto
                .LookupName = "AppCodeLookup"
                .Name = "MilerelShipviaCode"
                .ColumnName = "MILEREL_SHIPVIA_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Milerel Shipvia Code"
                .IsValueType = true
                .IsRequired = true
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
                .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", false))
            End With
            schema.Add(milerelShipviaCodePropertyInfo)
            ' The finished schema is registered with the base, which holds the schemas for this
            ' collection.
            MyBase.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Resolves the implementation item type and looks for a public static
            ' PropertyDescriptors method on it, including inherited ones because of
            ' FlattenHierarchy. If one exists it is invoked with no arguments. Otherwise
            ' TypeDescriptor reflects the properties of that same implementation type, so binding
            ' sees its members rather than only the declared item type's.
            Dim itemType As System.Type = [Global].App.GetAPITypeForInterface(GetType(INV610ShipviaMapping))
            Dim methodInfo As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Static  _
                            Or (System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)))
            If (methodInfo Is Nothing) Then
                Return TypeDescriptor.GetProperties(itemType)
            Else
                Return CType(methodInfo.Invoke(Nothing, Nothing),PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
