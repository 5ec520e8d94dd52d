' Provides a typed list of per-organization free-shipping settings read from the database view
' ORD_FREE_SHIPPING_INFO_VW, layered over BusinessObjectCollection, whose indexer, Find, FindAll,
' Expand, Add and Remove it narrows to OrderFreeShippingInfoView. InitializeClass stores the
' declared list and item types alongside the types that App.GetAPITypeForInterface resolves them
' to. InitializeSchema builds one Schema of seventeen column mappings, falling back to _List for
' its name, so it depends on _List having been set first. Fill(OrganizationId, OrganizationUnitId)
' rewrites the shared Filter with the two key properties before loading, and every member writes a
' Debug trace through one shared logger.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Linq
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace OrderInfo
    ''' <summary>
    ''' Serializable lets the list be serialized with its contents, while Bindable and ListBindable
    ''' let designers and data-binding controls use it as a list source.
    ''' </summary>
    <Serializable(), DescriptionAttribute("OrderFreeShippingInfoViewList"), Bindable(True), ListBindable(True)>
    Public Class OrderFreeShippingInfoViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared, so every list of this type writes through one logger; members log on entry, and
        ''' some also log on exit, at Debug level only.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Does no type-specific work itself and hands everything to the base constructor; other
        ''' overloads must not replace it, for the reason given in the comment below.
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub

        'We removed the BusinessObjectList(string UserId) constructor from here because as soon 
        'as we create a contsructor with parameters, the default parameterless constructor goes away
        'and that would be a very bad thing for the serializer
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)

            ' Passes the user, organization and organization-unit identifiers to the base
            ' unchanged, with no validation here.
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' <summary>
        ''' Creates the list as a named child of an existing business object; both arguments go
        ''' straight to the base.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)

            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' Has the signature the .NET runtime looks for when rebuilding an object during custom
        ''' deserialization; all state is restored by the base from info.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub

        ''' <summary>
        ''' Sets the identity the base collection works from: a default name, the namespace, and the
        ''' list and item types, each paired with its resolved API type.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name that is already set is kept; only an empty name is replaced by the class
            ' name.
            If (Me.Name.Length = 0) Then
                Me.Name = "OrderFreeShippingInfoViewList"
            End If

            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

            ' _List, _ListType, _Item and _ItemType are not declared in this class, so they are
            ' base fields; InitializeSchema later reads _List for its default schema name.
            Me._List = GetType(OrderFreeShippingInfoViewList)
            ' The declared type and the type App.GetAPITypeForInterface returns for it are both
            ' stored, so the two can differ.
            Me._ListType = App.GetAPITypeForInterface(_List)

            ' The item type is recorded the same way as the list type, pairing the declared view
            ' type with its resolved API type.
            Me._Item = GetType(OrderFreeShippingInfoView)
            Me._ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Returns Nothing, rather than throwing, for an index out of range. With Count = 3,
        ''' indexes 0 to 2 return items, and 3 or -1 return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As OrderFreeShippingInfoView
            Get
                ' And evaluates both comparisons, unlike AndAlso; either way both must hold for
                ' the item to be returned.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Searches the result of Expand() rather than the current list directly. A Nothing
        ''' predicate throws ArgumentNullException before Expand runs, and a search with no match
        ''' returns Nothing.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of OrderFreeShippingInfoView)) As OrderFreeShippingInfoView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderFreeShippingInfoView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' DirectCast throws InvalidCastException for any element that is not an
            ' OrderFreeShippingInfoView. The LINQ chain is lazy, so FirstOrDefault stops testing
            ' at the first match.
            Return Expand().Select(Function(obj) DirectCast(obj, OrderFreeShippingInfoView)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find but gathers every match into a new List; with no matches the result is
        ''' an empty list, never Nothing.
        ''' </summary>
        Public Shadows Function FindAll(Match As Predicate(Of OrderFreeShippingInfoView)) As List(Of OrderFreeShippingInfoView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderFreeShippingInfoView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' ToList forces the whole expanded sequence to be cast and tested, so each element's
            ' cast and predicate run once.
            Return Expand().Select(Function(obj) DirectCast(obj, OrderFreeShippingInfoView)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' The base result is converted to this list type on return, so at run time it must be an
        ''' OrderFreeShippingInfoViewList or the conversion fails.
        ''' </summary>
        Public Overloads Function Expand() As OrderFreeShippingInfoViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' Passes newFilter straight to the base and narrows the result to this list type.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter) As OrderFreeShippingInfoViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is handed to the base unchanged; this class does not decide whether
        ''' results are added to or replace existing items.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As OrderFreeShippingInfoViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads the view rows for one organization and unit. Overridable, so derived lists can
        ''' change how the filter is built.
        ''' </summary>
        Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' Reset comes first so criteria left on the shared Filter by earlier calls are not
            ' combined with these two.
            Me.Filter.Reset()

            ' Filter keys use property names, not column names: "OrganizationId" here maps to
            ' ORG_ID in the schema below.
            Me.Filter.Add("OrganizationId", OrganizationId)

            ' These two properties are the only ones given KeyPosition values (1 and 2) in
            ' InitializeSchema.
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)

            ' The parameterless base Fill runs after the filter is rebuilt, so the order of the
            ' three steps above matters.
            Me.Fill()

        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base Add, which is the new item's index when the base
        ''' appends at the end; adding to a list of 4 items returns 4.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As OrderFreeShippingInfoView) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderFreeShippingInfoView)")
            MyBase.Add(Item)
            Return MyBase.Count - 1

        End Function

        ''' <summary>
        ''' The base creates the new item; this overload only narrows its return type to
        ''' OrderFreeShippingInfoView.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderFreeShippingInfoView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add()

        End Function

        ''' <summary>
        ''' Delegates to the base Remove with no extra checks.
        ''' </summary>
        Public Overridable Overloads Sub Remove(Item As OrderFreeShippingInfoView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderFreeShippingInfoView)")
            MyBase.Remove(Item)

        End Sub

        ''' <exclude />
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds a new Schema on each call, fills it with seventeen property mappings, and
            ' adds it to MyBase.Schemas. Optional arguments override the schema name and item
            ' caption.
            _logger.Debug("Entering InitializeSchema")
            Dim schOrderFreeShippingInfoView As New Schema

            ' When no full name is given, the schema takes _List.FullName, which InitializeClass
            ' sets to this class's fully qualified type name.
            If Not String.IsNullOrEmpty(strFullName) Then
                schOrderFreeShippingInfoView.Name = strFullName
            Else
                schOrderFreeShippingInfoView.Name = _List.FullName
            End If

            ' An empty or missing caption falls back to the fixed text "Order Free Shipping Info
            ' View".
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schOrderFreeShippingInfoView.ItemCaption = strItemCaption
            Else
                schOrderFreeShippingInfoView.ItemCaption = "Order Free Shipping Info View"
            End If

            ' The source is a database view, and every property below is marked
            ' AccessModifiers.Public.
            schOrderFreeShippingInfoView.TableName = "ORD_FREE_SHIPPING_INFO_VW"
            schOrderFreeShippingInfoView.UsePrimarySearchGroup = True
            schOrderFreeShippingInfoView.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' Each mapping follows the same steps: create a property-info object whose class
            ' matches the .NET type, set its property name, column, caption and limits, then add
            ' it. Mappings join the schema in the order written here.
            Dim bizPropertyInfo As StringValuePropertyInfo


            bizPropertyInfo = New StringValuePropertyInfo
            With bizPropertyInfo
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Currency"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CURRENCY"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' CurrencyCode allows from 0 to 6 characters.
                .MaxLength = 6

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo)

            Dim bizPropertyInfo1 As DecimalValuePropertyInfo


            bizPropertyInfo1 = New DecimalValuePropertyInfo
            With bizPropertyInfo1
                .Name = "CurrencyPrecision"
                .ColumnName = "CURRENCY_PRECISION"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Precision"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' CurrencyPrecision defaults to 0 and is limited to the range 0 through 2.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 2

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo1)

            Dim bizPropertyInfo2 As StringValuePropertyInfo


            bizPropertyInfo2 = New StringValuePropertyInfo
            With bizPropertyInfo2
                .Name = "CurrencySymbol"
                .ColumnName = "CURRENCY_SYMBOL"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Currency Symbol"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 0

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo2)

            Dim bizPropertyInfo3 As BooleanValuePropertyInfo


            ' FreeShippingDomesticOnlyFlag, FreeShippingOnlineOnlyFlag and UseFreeShippingFlag are
            ' all Boolean properties sharing the YES_NO TypeRef.
            bizPropertyInfo3 = New BooleanValuePropertyInfo
            With bizPropertyInfo3
                .Name = "FreeShippingDomesticOnlyFlag"
                .ColumnName = "FREE_SHIPPING_DOMESTIC_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Free Shipping Domestic Only"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo3)

            Dim bizPropertyInfo4 As StringValuePropertyInfo


            bizPropertyInfo4 = New StringValuePropertyInfo
            With bizPropertyInfo4
                .Name = "FreeShippingDomesticShipViaDescription"
                ' The column name shortens DESCRIPTION to DESCR, while the property name spells it
                ' out; code refers to the property name.
                .ColumnName = "FREE_SHIPPING_DOMESTIC_SHIP_VIA_DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Free-Shipping Domestic Ship-Via Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Both ship-via descriptions share the MEDIUM_DESCRIPTION TypeRef and a
                ' 50-character limit.
                .MaxLength = 50

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo4)

            Dim bizPropertyInfo5 As StringValuePropertyInfo


            bizPropertyInfo5 = New StringValuePropertyInfo
            With bizPropertyInfo5
                .Name = "FreeShippingInternationalShipViaDescription"
                ' The property is called International while its column says FOREIGN, so a search
                ' for one name will not find the other.
                .ColumnName = "FREE_SHIPPING_FOREIGN_SHIP_VIA_DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Free-Shipping International Ship-Via Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo5)

            Dim bizPropertyInfo6 As BooleanValuePropertyInfo


            bizPropertyInfo6 = New BooleanValuePropertyInfo
            With bizPropertyInfo6
                .Name = "FreeShippingOnlineOnlyFlag"
                .ColumnName = "FREE_SHIPPING_ONLINE_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Free Shipping Online Only"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo6)

            Dim bizPropertyInfo7 As LongValuePropertyInfo


            ' FreeShippingTextId is a Long with no minimum, maximum or default set here, unlike
            ' the precision field.
            bizPropertyInfo7 = New LongValuePropertyInfo
            With bizPropertyInfo7
                .Name = "FreeShippingTextId"
                .ColumnName = "FREE_SHIPPING_TEXT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Free Shipping Text Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo7)

            Dim bizPropertyInfo8 As StringValuePropertyInfo


            bizPropertyInfo8 = New StringValuePropertyInfo
            With bizPropertyInfo8
                .Name = "MobileLine1Text"
                .ColumnName = "MOBILE_LINE_1_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Mobile Line 1 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The six mobile and web text and URL properties all use
                ' PRODUCT_MEDIUM_DESCRIPTION with lengths from 0 to 500.
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo8)

            Dim bizPropertyInfo9 As StringValuePropertyInfo


            bizPropertyInfo9 = New StringValuePropertyInfo
            With bizPropertyInfo9
                .Name = "MobileLine2Text"
                .ColumnName = "MOBILE_LINE_2_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Mobile Line 2 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo9)

            Dim bizPropertyInfo10 As StringValuePropertyInfo


            bizPropertyInfo10 = New StringValuePropertyInfo
            With bizPropertyInfo10
                .Name = "MobileShippingDetailUrl"
                .ColumnName = "MOBILE_SHIPPING_DETAIL_URL"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Mobile Shipping Detail Url"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo10)

            Dim bizPropertyInfo11 As StringValuePropertyInfo


            bizPropertyInfo11 = New StringValuePropertyInfo
            With bizPropertyInfo11
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                ' KeyPosition 1 makes OrganizationId the first part of the key; OrganizationUnitId
                ' below is the second, and both are the pair Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo11)

            Dim bizPropertyInfo12 As StringValuePropertyInfo


            bizPropertyInfo12 = New StringValuePropertyInfo
            With bizPropertyInfo12
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                ' Second key position; without this value the key would consist of OrganizationId
                ' alone.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' Both key columns share the ORG TypeRef and an 8-character limit.
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo12)

            Dim bizPropertyInfo13 As BooleanValuePropertyInfo


            bizPropertyInfo13 = New BooleanValuePropertyInfo
            With bizPropertyInfo13
                .Name = "UseFreeShippingFlag"
                .ColumnName = "USE_FREE_SHIPPING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Use Free Shipping"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo13)

            Dim bizPropertyInfo14 As StringValuePropertyInfo


            bizPropertyInfo14 = New StringValuePropertyInfo
            With bizPropertyInfo14
                .Name = "WebLine1Text"
                .ColumnName = "WEB_LINE_1_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Web Line 1 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo14)

            Dim bizPropertyInfo15 As StringValuePropertyInfo


            bizPropertyInfo15 = New StringValuePropertyInfo
            With bizPropertyInfo15
                .Name = "WebLine2Text"
                .ColumnName = "WEB_LINE_2_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Web Line 2 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo15)

            Dim bizPropertyInfo16 As StringValuePropertyInfo


            bizPropertyInfo16 = New StringValuePropertyInfo
            With bizPropertyInfo16
                .Name = "WebShippingDetailUrl"
                .ColumnName = "WEB_SHIPPING_DETAIL_URL"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Web Shipping Detail Url"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500

            End With
            schOrderFreeShippingInfoView.Add(bizPropertyInfo16)


            ' The schema is registered only after all seventeen mappings are added, so the base
            ' never sees a partly built schema from this method.
            MyBase.Schemas.Add(schOrderFreeShippingInfoView)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Shared helper that returns the item type's property descriptors without needing an
        ''' instance. It prefers a public static PropertyDescriptors method on the resolved item
        ''' type and otherwise falls back to TypeDescriptor.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            ' Resolves the concrete type through [Global].App, so the descriptors come from the
            ' type the item interface maps to, not from the declared view type.
            Dim t = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderFreeShippingInfoView))
            ' Static, Public and FlattenHierarchy find public static methods declared on the type
            ' or inherited from its base classes. If more than one overload has this name,
            ' GetMethod throws AmbiguousMatchException.
            Dim info As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

            If info Is Nothing Then
                ' With no such method, the descriptors come from the component model's reflection
                ' over the resolved type.
                Return TypeDescriptor.GetProperties(t)
            End If

            ' Invoke with a Nothing target calls the static method, and Nothing for arguments
            ' requires a parameterless method. The Object result must be a
            ' PropertyDescriptorCollection for the return conversion to succeed.
            Return info.Invoke(Nothing, Nothing)

        End Function

    End Class
End Namespace
