' Keeps a typed collection of GL shipping account business objects over the shared
' BusinessObjectCollection base, which does the storage, loading and expansion. InitializeClass
' records the list and item types, resolving each to its concrete API type, and InitializeSchema
' maps every property to a column of FGL_SHIPPING_ACCOUNT, marking six of them as key positions 1
' to 6. The keyed Fill overload resets the base filter, adds those same six key values in key
' order and then runs the parameterless Fill. Find and FindAll walk the collection returned by
' Expand rather than Me. The shared PropertyDescriptors resolves the concrete item type and
' prefers that type's own static PropertyDescriptors method, falling back to TypeDescriptor.
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.API.Core

Namespace GeneralLedgerInfo
<Serializable(), Description("GLShippingAccounts"), Bindable(True), ListBindable(True)> _
Public Class GLShippingAccounts
    Inherits Milerel.API.Core.BusinessObjectCollection
    ''' <summary>
    ''' A single shared logger serves every instance; most members log on entry, and the later ones
    ''' pass BusinessContext with the message.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


    Public Sub New()
    End Sub


    ''' <summary>
    ''' Passes the user, organization and organization unit straight to the base constructor;
    ''' nothing here checks or stores them.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' Builds the collection under a name and a parent business object; a non-empty name given here
    ''' survives InitializeClass, which only fills in a name when it is empty.
    ''' </summary>
    Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor that goes with the Serializable attribute; the base restores the
    ''' state from info.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub


    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name is only defaulted when none was set, so a collection built with a name keeps that
        ' name.
        If MyBase.Name.Length = 0 Then MyBase.Name = "GLShippingAccounts"
        MyBase.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo
        Me._List = GetType(GLShippingAccounts)
        ' _List and _Item hold the declared types; _ListType and _ItemType hold whatever concrete
        ' types GetAPITypeForInterface maps them to. InitializeSchema falls back to _List.FullName
        ' for the schema name, so it needs _List set here.
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(GLShippingAccount)
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As GLShippingAccount
        Get
            ' An out-of-range index gives Nothing instead of an exception; with three items,
            ' indexes 0 to 2 return items, while -1 or 3 return Nothing. And is not
            ' short-circuiting, but both comparisons are harmless to evaluate.
            If (nIndex >= 0 And nIndex < MyBase.Count) Then
                Return CType(MyBase.Item(nIndex), GLShippingAccount)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first element of Expand's result that satisfies Match, in that order, or Nothing
    ''' when none does.
    ''' </summary>
    Public Function Find(Match As Predicate(Of GLShippingAccount)) As GLShippingAccount
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of GLShippingAccount))")

        ' A null predicate throws before Expand is called, so a bad call costs no expansion.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        Dim foundItem As GLShippingAccount = Nothing
        Dim bc = Expand()
        For Each baseObj In bc
            ' Each element is cast with CType, so an element that is not a GLShippingAccount
            ' raises InvalidCastException instead of being skipped.
            Dim obj As GLShippingAccount = CType(baseObj, GLShippingAccount)
            If Match(obj) Then
                foundItem = obj
                Exit For
            End If
        Next baseObj
        Return foundItem
    End Function

    ''' <summary>
    ''' Returns a new list in Expand order and never returns Nothing: when nothing matches, the list
    ''' is empty.
    ''' </summary>
    Public Function FindAll(Match As Predicate(Of GLShippingAccount)) As List(Of GLShippingAccount)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of GLShippingAccount))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        Dim foundItems As New List(Of GLShippingAccount)
        Dim bc = Expand()
        For Each baseObj In bc
            Dim obj As GLShippingAccount = CType(baseObj, GLShippingAccount)
            If Match(obj) Then foundItems.Add(obj)
        Next baseObj
        Return foundItems
    End Function

    Public Overloads Function Expand() As GLShippingAccounts
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' The base result is cast to this type. The cast throws if the base returns a collection
        ' of another type, so the typed overloads rely on the base returning the same collection
        ' type.
        Return CType(MyBase.Expand, GLShippingAccounts)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As GLShippingAccounts
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), GLShippingAccounts)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLShippingAccounts
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), GLShippingAccounts)
    End Function

    ''' <summary>
    ''' The six arguments are exactly the schema's key properties in KeyPosition order (organization
    ''' 1, org unit 2, company 3, subsystem 4, ship-via 5, begin date 6), so this loads rows by
    ''' their full key.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CompanyNumber As String,ByVal Subsystem As String,ByVal ShipViaCode As String,ByVal EffectiveBeginDate As Date)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CompanyNumber As String,ByVal Subsystem As String,ByVal ShipViaCode As String,ByVal EffectiveBeginDate As Date)")
        ' Reset clears earlier criteria, so filters left by a previous Fill or by the caller never
        ' combine with these six.
        MyBase.Filter.Reset()
        MyBase.Filter.Add("OrganizationId", OrganizationId)
        MyBase.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        MyBase.Filter.Add("CompanyNumber", CompanyNumber)
        MyBase.Filter.Add("Subsystem", Subsystem)
        MyBase.Filter.Add("ShipViaCode", ShipViaCode)
        MyBase.Filter.Add("EffectiveBeginDate", EffectiveBeginDate)
        ' Runs the parameterless Fill overload against the filter just built.
        Me.Fill() 
    End Sub

    ''' <summary>
    ''' The returned index is not taken from the base call; it is computed as Count - 1 once the
    ''' base add finishes.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As GLShippingAccount) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLShippingAccount)")
        MyBase.Add(CType(Item, BusinessObject))
        Return MyBase.Count - 1
    End Function

    Public Overloads Overridable Function Add() As GLShippingAccount
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base creates the new item, and it is cast to GLShippingAccount before it is
        ' returned.
        Return CType(MyBase.Add, GLShippingAccount)
    End Function

    Public Overridable Sub Remove(ByVal Item As GLShippingAccount)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLShippingAccount)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds one schema and appends it to the base Schemas. Empty or Nothing arguments fall back
    ''' to the list type's full name and to the fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim newSchema As New Milerel.API.Core.Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            newSchema.Name = Me._List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "GL Shipping Account"
        End If
        ' Maps the collection to a database table, not a view, and turns on the primary search
        ' group for searches.
        newSchema.TableName = "FGL_SHIPPING_ACCOUNT"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

        'Added By
        Dim AddedByProperty As New StringValuePropertyInfo
        ' The four audit properties map to ADDOPER, ADDDATE, MODOPER and MODDATE. Of the four,
        ' only AddedBy is marked required, and the two user ids are capped at 20 characters.
        With AddedByProperty
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20 
        End With
        newSchema.Add(AddedByProperty)

        'Added On
        Dim AddedOnProperty As New DateValuePropertyInfo
        With AddedOnProperty
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        newSchema.Add(AddedOnProperty)

        'Changed By
        Dim ChangedByProperty As New StringValuePropertyInfo
        With ChangedByProperty
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20 
        End With
        newSchema.Add(ChangedByProperty)

        'Changed On
        Dim ChangedOnProperty As New DateValuePropertyInfo
        With ChangedOnProperty
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        newSchema.Add(ChangedOnProperty)

        'Concurrency ID
        Dim ConcurrencyIdProperty As New LongValuePropertyInfo
        ' The value range is 0 to 999999999999 (twelve nines), which fits easily in the Int64
        ' type.
        With ConcurrencyIdProperty
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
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
        newSchema.Add(ConcurrencyIdProperty)

        'Deferred Shipping Account
        Dim DeferredShippingAccountProperty As New StringValuePropertyInfo
        ' The deferred and revenue account strings both use the COMPANY_NUMBER type ref and are
        ' required. Neither is part of the key or read-only on update, so both can be edited on
        ' existing rows.
        With DeferredShippingAccountProperty
            .Name = "DeferredShippingAccount"
            .ColumnName = "DEFERRED_SHIPPING_ACCOUNT"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Deferred Shipping Account"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMPANY_NUMBER"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        newSchema.Add(DeferredShippingAccountProperty)

        'Begin Date
        Dim EffectiveBeginDateProperty As New DateValuePropertyInfo
        ' Key position 6 and read-only on update: once a row is saved its begin date cannot
        ' change, and a different begin date means a different key.
        With EffectiveBeginDateProperty
            .Name = "EffectiveBeginDate"
            .ColumnName = "EFFECTIVE_BEGIN_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Begin Date"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate =  True
            .KeyPosition = 6
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        newSchema.Add(EffectiveBeginDateProperty)

        'End Date
        Dim EffectiveEndDateProperty As New DateValuePropertyInfo
        ' Not required and not part of the key, yet read-only on update like the begin date, so
        ' the end date is only set when a row is inserted.
        With EffectiveEndDateProperty
            .Name = "EffectiveEndDate"
            .ColumnName = "EFFECTIVE_END_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "End Date"
            .IsValueType = True
            .IsReadOnly.OnUpdate =  True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        newSchema.Add(EffectiveEndDateProperty)

        'Organization
        Dim OrganizationIdProperty As New StringValuePropertyInfo
        ' Organization and org unit are key positions 1 and 2. Both use the ORG type ref and a
        ' maximum length of 8, but neither is marked read-only on update.
        With OrganizationIdProperty
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 8 
        End With
        newSchema.Add(OrganizationIdProperty)

        'Org Unit
        Dim OrganizationUnitIdProperty As New StringValuePropertyInfo
        With OrganizationUnitIdProperty
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(System.String)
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
        newSchema.Add(OrganizationUnitIdProperty)

        'Shipping Revenue Account
        Dim ShippingRevenueAccountProperty As New StringValuePropertyInfo
        With ShippingRevenueAccountProperty
            .Name = "ShippingRevenueAccount"
            .ColumnName = "SHIPPING_REVENUE_ACCOUNT"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Shipping Revenue Account"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMPANY_NUMBER"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        newSchema.Add(ShippingRevenueAccountProperty)

        'Company
        Dim CompanyNumberProperty As New CodePropertyInfo
        ' Key position 3, looked up through FglCompanyLookup as a MateKey. Its ORG_ID parameter
        ' names the OrganizationId property and passes True, while the parameters below pass
        ' literal values with False.
        With CompanyNumberProperty
            .LookupType = Core.LookupEnums.LookupConfigType.MateKey
            .LookupName = "FglCompanyLookup"
            .Name = "CompanyNumber"
            .ColumnName = "COMPANY_NUMBER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Company"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate =  True
            .KeyPosition = 3
            .Unicode = False
            .TypeRef = "COMPANY_NUMBER"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
        End With
        newSchema.Add(CompanyNumberProperty)

        'Packing Slip Group By
        Dim PackingSlipGroupByCodeProperty As New CodePropertyInfo
        ' Required and read-only on update, but it has no KeyPosition, so it is not part of the
        ' key.
        With PackingSlipGroupByCodeProperty
            .LookupType = Core.LookupEnums.LookupConfigType.Code
            .LookupName = "AppCodeLookup"
            .Name = "PackingSlipGroupByCode"
            .ColumnName = "PACKING_SLIP_GROUP_BY"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Packing Slip Group By"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate =  True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Packing Slip Group By takes its codes from the ORD subsystem, as Ship-Via below
            ' does, under its own type.
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))  
            .Parameters.Add(New CodeParameter("Type", "PACKING_SLIP_GROUP_BY", False))  
        End With
        newSchema.Add(PackingSlipGroupByCodeProperty)

        'Ship-Via
        Dim ShipViaCodeProperty As New CodePropertyInfo
        With ShipViaCodeProperty
            .LookupType = Core.LookupEnums.LookupConfigType.Code
            .LookupName = "AppCodeLookup"
            .Name = "ShipViaCode"
            .ColumnName = "SHIP_VIA_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Ship-Via"
            .IsValueType = True
            .IsRequired = True
            ' Ship-Via is a key part and, like Company and Subsystem, read-only on update.
            .IsReadOnly.OnUpdate =  True
            .KeyPosition = 5
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))  
            .Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))  
        End With
        newSchema.Add(ShipViaCodeProperty)

        'Subsystem
        Dim SubsystemProperty As New CodePropertyInfo
        ' Key position 4, looked up through AppSubsystemProductLookup as a MateKey; the
        ' PRODUCT_FLAG parameter is fixed at Y.
        With SubsystemProperty
            .LookupType = Core.LookupEnums.LookupConfigType.MateKey
            .LookupName = "AppSubsystemProductLookup"
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate =  True
            .KeyPosition = 4
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))  
        End With
        newSchema.Add(SubsystemProperty)

        ' The schema only takes effect once it is added to the base Schemas; each call to
        ' InitializeSchema appends one more schema.
        MyBase.Schemas.Add(newSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub 

    ''' <summary>
    ''' Shared, so callers can get descriptors without an instance; the item type is resolved first,
    ''' so the result describes the concrete API type.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(GLShippingAccount))
        ' FlattenHierarchy lets a public static PropertyDescriptors that is declared on a base
        ' class of the resolved type be found. With several public static overloads of that name,
        ' GetMethod raises AmbiguousMatchException.
        Dim method As Reflection.MethodInfo = type.GetMethod("PropertyDescriptors",
                                    System.Reflection.BindingFlags.Static Or
                                        Reflection.BindingFlags.Public Or
                                        Reflection.BindingFlags.FlattenHierarchy
                                )
        If method Is Nothing Then
            ' With no such static method, the standard component-model descriptors of the resolved
            ' type are used instead.
            Return TypeDescriptor.GetProperties(type)
        Else 
             ' The method is invoked with no instance and no arguments, so it must be
             ' parameterless. Its result is cast, and the cast fails if it returns anything other
             ' than a PropertyDescriptorCollection.
             Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
