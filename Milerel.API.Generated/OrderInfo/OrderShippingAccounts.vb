' Holds a typed, bindable collection of order shipping account records on top of
' BusinessObjectCollection, with most members wrapping a base call and casting the result to
' OrderShippingAccounts or OrderShippingAccount. InitializeClass sets the collection name and the
' list and item types, which InitializeSchema later reads to name the schema it builds for the
' ORD_SHIPPING_ACCOUNT table. That schema marks five columns as key parts, and Fill adds one
' filter entry for each of them, in the same order, before calling the base Fill. Find and FindAll
' apply a caller's predicate to the result of Expand rather than to the items already held.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared
Imports TIMSS.Enumerations
Imports Milerel.Contract
Imports Milerel.Common.Core

Namespace OrderInfo
    ''' <summary>
    ''' Serializable goes with the constructor that takes SerializationInfo and StreamingContext,
    ''' while Bindable and ListBindable let designers and data-binding code treat the collection as
    ''' a list source.
    ''' </summary>
    <Serializable(),
        DescriptionAttribute("OrderShippingAccounts"),
        Bindable(True),
        ListBindable(True)>
    Public Class OrderShippingAccounts
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance and is used only for debug tracing on entry to
        ''' and exit from the members below.
        ''' </summary>
        Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " Interface Declarations "
        Public Sub New()
            'Used when Xml Serializing
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base,
        ''' which keeps them as the context for later loading.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of a parent business object; the name given here
        ''' keeps InitializeClass from applying its default.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; the base restores the state from the serialization data, so
        ''' nothing is read here.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, _
                           context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' The default name is applied only when the name is empty, so a name passed to the
            ' constructor is kept.
            If Name.Length = 0 Then
                Name = "OrderShippingAccounts"
            End If

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

            ' _List and _Item hold the interface types, while _ListType and _ItemType hold the
            ' concrete API types that [Global].App maps to them. InitializeSchema falls back to
            ' _List.FullName, so _List must be set before the schema is built.
            _List = GetType(OrderShippingAccounts)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(OrderShippingAccount)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

 
        ''' <summary>
        ''' Returns Nothing instead of throwing for a bad index: with three items, indexes 0 to 2
        ''' return an item, while -1 or 3 return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As OrderShippingAccount
            Get
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return CType(MyBase.Item(nIndex), OrderShippingAccount)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item that matches, or Nothing if none does.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of OrderShippingAccount)) As OrderShippingAccount
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderShippingAccount))")

            ' A null predicate is rejected before Expand runs, so no expansion work is done for an
            ' invalid call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the expanded collection, not only over the items already loaded
            ' in this instance.
            Dim objList As OrderShippingAccounts = Me.Expand()

            Return (From obj As BusinessObject In objList _
                    Select CType(obj, OrderShippingAccount)).Where(Function(obj As OrderShippingAccount) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns a new List, which is empty when nothing matches; adding to it or removing from
        ''' it does not change this collection.
        ''' </summary>
        Public Shadows Function FindAll(Match As Predicate(Of OrderShippingAccount)) As List(Of OrderShippingAccount)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderShippingAccount))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim objList As OrderShippingAccounts = Me.Expand()

            Return (From obj As BusinessObject In objList _
                    Select CType(obj, OrderShippingAccount)).Where(Function(obj As OrderShippingAccount) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload casts the base result back to this collection type, and CType
        ''' throws if the base returns an object of another type.
        ''' </summary>
        Public Shadows Function Expand() As OrderShippingAccounts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderShippingAccounts)
        End Function

        ''' <summary>
        ''' The filter is handed to the base unchanged; how it combines with the current filter is
        ''' decided there.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As OrderShippingAccounts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderShippingAccounts)
        End Function


        ''' <summary>
        ''' Passes the append flag through to the base together with the new filter.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As OrderShippingAccounts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderShippingAccounts)
        End Function



        ''' <summary>
        ''' Loads the records that match one full key. The five arguments match KeyPosition 1 to 5
        ''' in InitializeSchema: organization, organization unit, ship-via code, country code and
        ''' effective begin date.
        ''' </summary>
        Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, ShipViaCode As String, CountryCode As String, EffectiveBeginDate As Date)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ShipViaCode As String,ByVal CountryCode As String,ByVal EffectiveBeginDate As Date)")
            ' Clearing the filter first keeps conditions from an earlier Fill or query from being
            ' combined with the new key values.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("ShipViaCode", ShipViaCode)
            Filter.Add("CountryCode", CountryCode)
            ' CStr formats the date with the current culture, so the filter text for the same date
            ' can differ from one thread culture to another.
            Filter.Add("EffectiveBeginDate", CStr(EffectiveBeginDate))
            Fill()
        End Sub


        ''' <summary>
        ''' Reports the new item's index as Count - 1 after the base add: with two items, adding a
        ''' third returns 2. This matches the item's position only when the base appends at the end.
        ''' </summary>
        Public Overridable Shadows Function Add(Item As OrderShippingAccount) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderShippingAccount)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and adds a new item, and the result is cast to the typed item before it
        ''' is returned.
        ''' </summary>
        Public Overridable Shadows Function Add() As OrderShippingAccount
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderShippingAccount)
        End Function

        ''' <summary>
        ''' Thin typed wrapper that hands the item to the base Remove.
        ''' </summary>
        Public Overridable Shadows Sub Remove(Item As OrderShippingAccount)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderShippingAccount)")
            MyBase.Remove(Item)
        End Sub

 
        ''' <summary>
        ''' Builds the one schema for this collection: its name and item caption come from the
        ''' optional arguments or from defaults, then one property description is added for each
        ''' mapped column before the schema is registered with the base.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As New Schema

            ' An empty or missing strFullName falls back to the interface type's full name set in
            ' InitializeClass.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Order Shipping Account"
            End If

            ' Points the schema at a database table rather than another object type.
            ' UsePrimarySearchGroup is switched on for this schema.
            objSchema.TableName = "ORD_SHIPPING_ACCOUNT"
            objSchema.UsePrimarySearchGroup = true
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' Each property block maps a property name to its column, .NET type, caption, type
            ' reference and limits. AddedBy is required and holds at most 20 non-Unicode
            ' characters.
            Dim pi_AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi_AddedBy 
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
                .MaxLength = 20
            End With
            objSchema.Add(pi_AddedBy)

            ' Unlike AddedBy, AddedOn is not marked required, and the two change-tracking
            ' properties that follow are not marked required either.
            Dim pi_AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi_AddedOn 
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
            objSchema.Add(pi_AddedOn)

            Dim pi_ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi_ChangedBy 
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
            objSchema.Add(pi_ChangedBy)

            Dim pi_ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi_ChangedOn 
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
            objSchema.Add(pi_ChangedOn)

            ' ConcurrencyId is a Long limited to the range 0 to 999999999999.
            Dim pi_ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
            With pi_ConcurrencyId 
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
            objSchema.Add(pi_ConcurrencyId)

            ' CountryCode is the fourth key part and is limited to 5 characters.
            Dim pi_CountryCode As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi_CountryCode 
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Country"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public      
                .MaxLength = 5
            End With
            objSchema.Add(pi_CountryCode)

            ' EffectiveBeginDate is the fifth and last key part, so records with the same
            ' organization, unit, ship-via and country are told apart by begin date.
            Dim pi_EffectiveBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi_EffectiveBeginDate 
                .Name = "EffectiveBeginDate"
                .ColumnName = "EFFECTIVE_BEGIN_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public      
            End With
            objSchema.Add(pi_EffectiveBeginDate)

            ' EffectiveEndDate is neither required nor part of the key, so a record may have no
            ' end date.
            Dim pi_EffectiveEndDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi_EffectiveEndDate 
                .Name = "EffectiveEndDate"
                .ColumnName = "EFFECTIVE_END_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public      
            End With
            objSchema.Add(pi_EffectiveEndDate)

            ' IncomeAccount is required but not part of the key, and allows up to 32 characters.
            Dim pi_IncomeAccount As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi_IncomeAccount 
                .Name = "IncomeAccount"
                .ColumnName = "INCOME_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Income Account"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public      
                .MaxLength = 32
            End With
            objSchema.Add(pi_IncomeAccount)

            ' OrganizationId and OrganizationUnitId are key parts 1 and 2, each up to 8
            ' characters, and both use the ORG type reference.
            Dim pi_OrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi_OrganizationId 
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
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
            objSchema.Add(pi_OrganizationId)

            Dim pi_OrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi_OrganizationUnitId 
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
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
            objSchema.Add(pi_OrganizationUnitId)

            ' ShipViaCode is key part 3 and is the only property in this schema marked as
            ' available for advanced search.
            Dim pi_ShipViaCode As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi_ShipViaCode 
                .Name = "ShipViaCode"
                .ColumnName = "SHIP_VIA_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship-Via"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public      
                .MaxLength = 24
            End With
            objSchema.Add(pi_ShipViaCode)
            
            
            ' The finished schema is added to the base's Schemas collection; nothing before this
            ' point makes it visible to the base.
            MyBase.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Looks for a public static PropertyDescriptors method, inherited ones included, on the
        ''' concrete item type and calls it with no instance and no arguments. When no such method
        ''' exists, it falls back to the descriptors TypeDescriptor reports for that type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderShippingAccount))
            Dim objMethodInfo As System.Reflection.MethodInfo

            objMethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or _
                                              System.Reflection.BindingFlags.Static Or _
                                              System.Reflection.BindingFlags.FlattenHierarchy)

            If objMethodInfo Is Nothing Then
                Return TypeDescriptor.GetProperties(objType)
            Else
                Return CType(objMethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
