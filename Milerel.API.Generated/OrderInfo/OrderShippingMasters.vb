' Compiled only when CODEGEN_SPECIAL_MODE is not defined, this typed collection of
' OrderShippingMaster items sits over the ORD_SHIPPING_MASTER table and wraps
' BusinessObjectCollection, casting the base results to the item and collection types.
' InitializeClass records the list and item interface types and resolves their concrete API types
' through [Global].App. InitializeSchema then describes every column, the four-part key
' (organization, org unit, ship-via, country) and a cascading Details child list keyed on those
' same four values. Fill narrows the shared Filter to one key before loading, while Find and
' FindAll run their predicate over whatever Expand returns rather than over the current contents
' directly.
#If Not CODEGEN_SPECIAL_MODE Then

Option Explicit On

Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection

Imports TIMSS
Imports TIMSS.Enumerations

Imports Milerel.API.Core

Namespace OrderInfo

    ''' <summary>
    ''' The Serializable attribute pairs with the SerializationInfo constructor below, and the
    ''' Bindable and ListBindable attributes let component-model consumers bind to the collection as
    ''' a list.
    ''' </summary>
    <Serializable(), _
     Description("OrderShippingMasters"), _
     Bindable(True), _
     ListBindable(True)> _
    Public Class OrderShippingMasters
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single shared logger serves all instances; it is used only for entry, exit and
        ''' execution trace messages.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes user, organization and organization-unit identifiers straight to the base
        ''' collection, which decides what they scope.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Used when the collection is a named child of a parent business object; the name given
        ''' here survives InitializeClass because that method fills Name only when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor for the Serializable pattern; all state restoration is
        ''' delegated to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' _List and _Item must be set before their concrete types are resolved from them, and
        ''' InitializeSchema later reads _List.FullName as its default schema name, so this has to
        ''' run before that default is used.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name supplied through the (Name, ParentObject)
            ' constructor is kept.
            If Me.Name.Length = 0 Then Me.Name = "OrderShippingMasters"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
            _List = GetType(OrderShippingMasters)
            ' _List holds the interface-level type and _ListType the implementation type that
            ' [Global].App maps it to; the same split applies to _Item and _ItemType below.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderShippingMaster)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ''' <summary>
        ''' Shadows the base indexer with a typed one that never throws for a bad index: with Count
        ''' = 3, indexes 0 to 2 return items, while -1 or 3 return Nothing, so callers must check
        ''' for Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As OrderShippingMaster
            Get
                If (nIndex >= 0 And nIndex < MyBase.Count) Then
                    Return DirectCast(MyBase.Item(nIndex), OrderShippingMaster)
                End If

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item of the expanded collection that satisfies Match, or Nothing when
        ''' none does.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of OrderShippingMaster)) As OrderShippingMaster

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderShippingMaster))")

            ' The null check comes before Expand so that a missing predicate fails fast without
            ' touching the collection.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection Expand returns, not over Me as it stands, so its
            ' results follow whatever Expand produces.
            Dim colList As OrderShippingMasters = Me.Expand()
            Return (From obj As OrderShippingMaster In colList Where Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same flow as Find but collects every match into a new List; when nothing matches the
        ''' list is empty, not Nothing.
        ''' </summary>
        Public Shadows Function FindAll(Match As Predicate(Of OrderShippingMaster)) As List(Of OrderShippingMaster)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderShippingMaster))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim colList As OrderShippingMasters = Me.Expand()
            Return (From obj As OrderShippingMaster In colList Where Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload only logs and casts the base result with CType, which raises
        ''' InvalidCastException if the base returns anything that is not an OrderShippingMasters.
        ''' </summary>
        Public Shadows Function Expand() As OrderShippingMasters

            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderShippingMasters)
        End Function

        ''' <summary>
        ''' Passes the filter to the base Expand unchanged.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As OrderShippingMasters

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderShippingMasters)
        End Function

        ''' <summary>
        ''' The append flag is handed to the base untouched; this class adds no meaning of its own
        ''' to it.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As OrderShippingMasters

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderShippingMasters)
        End Function

        ''' <summary>
        ''' Loads the single row for one full key: Fill("A", "B", "UPS", "CAN") resets the filter,
        ''' adds the four criteria, then calls the parameterless Fill, which runs with that filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, ShipViaCode As String, CountryCode As String)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ShipViaCode As String,ByVal CountryCode As String)")
            ' Without the reset, criteria left from an earlier Fill or filter setup would combine
            ' with the four new ones.
            Me.Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("ShipViaCode", ShipViaCode)
            Filter.Add("CountryCode", CountryCode)

            Fill()
        End Sub

        ''' <summary>
        ''' Returns the index as Count - 1 read after the base Add, which is the last position: with
        ''' two items already held, adding a third returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderInfo.OrderShippingMaster) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderShippingMaster)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new item; this overload only casts it to OrderShippingMaster.
        ''' </summary>
        Public Shadows Overridable Function Add() As OrderShippingMaster

            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderShippingMaster)
        End Function

        ''' <summary>
        ''' A thin typed wrapper that narrows the accepted argument to OrderShippingMaster and
        ''' forwards it to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderInfo.OrderShippingMaster)

            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderShippingMaster)")
            MyBase.Remove(Item)

        End Sub
        ''' <summary>
        ''' Builds one Schema describing the table's columns and the Details child list, then
        ''' registers it. Empty or Nothing arguments fall back to _List.FullName and the "Order
        ''' Shipping Master" caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim schema As New Schema()

            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Order Shipping Master"
            End If
            ' The table name sits beside the DatabaseObjectType of Table set below, so the schema
            ' maps to a table rather than to another database object type.
            schema.TableName = "ORD_SHIPPING_MASTER"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


            ' Audit column for the creating user; it is the only audit field marked required, and
            ' it shares the USER_ID type reference and 20-character limit with ChangedBy.
            Dim AddedBy As New StringValuePropertyInfo()
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(AddedBy)


            ' Creation timestamp; unlike AddedBy it is not marked required, and no length or range
            ' is set for it.
            Dim AddedOn As New DateValuePropertyInfo()
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"

                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            schema.Add(AddedOn)


            ' Defaults to False and is one of only two flags marked available for advanced search,
            ' the other being VATTaxableFlag.
            Dim AvailableToWebFlag As New BooleanValuePropertyInfo()
            With AvailableToWebFlag
                .Name = "AvailableToWebFlag"
                .ColumnName = "AVAILABLE_TO_WEB_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available to Web"
                .IsValueType = True

                .IsAvailableforAdvancedSearch = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With
            schema.Add(AvailableToWebFlag)


            ' Modification audit fields mirror the Added pair but neither is marked required.
            Dim ChangedBy As New StringValuePropertyInfo()
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(ChangedBy)


            Dim ChangedOn As New DateValuePropertyInfo()
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"

                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            schema.Add(ChangedOn)


            ' Concurrency stamp held as a Long and limited to the range 0 to 999999999999, a
            ' twelve-digit maximum.
            Dim ConcurrencyId As New LongValuePropertyInfo()
            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999

            End With
            schema.Add(ConcurrencyId)


            ' Fourth key column, required and read-only on update, so an existing row cannot have
            ' its country changed. New items default to "USA".
            Dim CountryCode As New StringValuePropertyInfo()
            With CountryCode
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Country"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = "USA"
            End With
            schema.Add(CountryCode)


            ' Required code column; unlike the other CODE_CODE strings in this schema it sets no
            ' MaxLength.
            Dim FixedShipFeeZeroLineCode As New StringValuePropertyInfo()
            With FixedShipFeeZeroLineCode
                .Name = "FixedShipFeeZeroLineCode"
                .ColumnName = "FIXED_SHIP_FEE_ZERO_LINE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Calculation for $0 Lines"
                .IsValueType = True
                .IsRequired = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"

                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            schema.Add(FixedShipFeeZeroLineCode)


            ' The property name differs from its column ALL_INTERNATIONAL_ONLY_FLAG; code uses the
            ' Name while the column maps to the database. Defaults to False.
            Dim InternationalOnly As New BooleanValuePropertyInfo()
            With InternationalOnly
                .Name = "InternationalOnly"
                .ColumnName = "ALL_INTERNATIONAL_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "International Only"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With
            schema.Add(InternationalOnly)


            ' First key column, limited to 8 characters. Unlike ShipViaCode and CountryCode, it is
            ' not flagged read-only on update.
            Dim OrganizationId As New StringValuePropertyInfo()
            With OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            schema.Add(OrganizationId)


            ' Second key column, sharing the ORG type reference and 8-character limit with
            ' OrganizationId.
            Dim OrganizationUnitId As New StringValuePropertyInfo()
            With OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            schema.Add(OrganizationUnitId)


            ' Third key column, required, read-only on update and limited to 24 characters.
            Dim ShipViaCode As New StringValuePropertyInfo()
            With ShipViaCode
                .Name = "ShipViaCode"
                .ColumnName = "SHIP_VIA_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Ship-Via"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 24
            End With
            schema.Add(ShipViaCode)


            ' The four VAT columns are optional; the three code columns each allow 24 characters,
            ' while VATTaxableFlag is a Boolean that defaults to False.
            Dim VATDeliveryTermCode As New StringValuePropertyInfo()
            With VATDeliveryTermCode
                .Name = "VATDeliveryTermCode"
                .ColumnName = "VAT_DELIVERY_TERM_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "VAT Delivery Term"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 24
            End With
            schema.Add(VATDeliveryTermCode)


            Dim VATRateCode As New StringValuePropertyInfo()
            With VATRateCode
                .Name = "VATRateCode"
                .ColumnName = "VAT_RATE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "VAT Rate"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 24
            End With
            schema.Add(VATRateCode)


            Dim VATTaxableFlag As New BooleanValuePropertyInfo()
            With VATTaxableFlag
                .Name = "VATTaxableFlag"
                .ColumnName = "VAT_TAXABLE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Calculate VAT"
                .IsValueType = True

                .IsAvailableforAdvancedSearch = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With
            schema.Add(VATTaxableFlag)


            Dim VATTransportModeCode As New StringValuePropertyInfo()
            With VATTransportModeCode
                .Name = "VATTransportModeCode"
                .ColumnName = "VAT_TRANSPORT_MODE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "VAT Transport Mode"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"

                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 24
            End With
            schema.Add(VATTransportModeCode)


            ' Child list of OrderShippingSimpleDetails joined to this master through all four key
            ' properties; its RelationshipType is Cascading, and MinOccurs and MaxOccurs are both
            ' set to 0.
            Dim Details As New ListPropertyInfo()
            With Details
                .Name = "Details"
                .Type = GetType(OrderShippingSimpleDetails)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Details"
                .IsValueType = False

                .AccessModifier = Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(OrderShippingSimpleDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' Each pair maps a master property to the child property of the same name with the
                ' Copy propagation flag, so the relationship carries the four key values from
                ' master to children.
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("ShipViaCode", "ShipViaCode", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("CountryCode", "CountryCode", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            schema.Add(Details)


            ' The schema is registered only after every property has been added, so Schemas never
            ' holds a partly built entry from this method.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Looks for a public static PropertyDescriptors method on the concrete item type,
        ''' including one inherited from a base type through FlattenHierarchy, and uses its result.
        ''' When no such method exists it falls back to TypeDescriptor.GetProperties on that type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim objType = [Global].App.GetAPITypeForInterface(GetType(OrderShippingMaster))
            Dim objMI As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Static Or BindingFlags.Public)

            If (objMI IsNot Nothing) Then

                ' Both arguments are Nothing because the method is static and takes no parameters;
                ' the result is cast with CType to a PropertyDescriptorCollection.
                Return CType(objMI.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            Else

                Return ComponentModel.TypeDescriptor.GetProperties(objType)
            End If

        End Function
    End Class
End Namespace

#End If
