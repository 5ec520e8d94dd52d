' Provides a typed collection of OrderAddressHistory items over the ORDER_ADDRESS_HISTORY table,
' adding typed indexing, searching, expanding, filling, adding and removing on top of
' BusinessObjectCollection. InitializeClass records the list and item types. InitializeSchema
' reads _List when no name is passed, so _List must be set before the schema is built. The schema
' gives OrderAddressHistoryId key position 1, and Fill(Long) filters on that same name. Find and
' FindAll walk the collection returned by Expand() rather than reading the items directly, and the
' search, expand, fill, add and remove methods each write a debug log entry.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo
<Serializable()>
<Description("OrderAddressHistories")>
<Bindable(True)>
<ListBindable(True)>
Public Class OrderAddressHistories : Inherits BusinessObjectCollection

    ''' <summary>
    ''' Shared by every instance, so all collections of this type log through one logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()

        MyBase.New()
    End Sub

    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(Name As String, ParentObject As BusinessObject)

        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor, needed because the class is marked Serializable; the base class
    ''' restores its state from info.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)

        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Runs before InitializeSchema can use _List, because the schema falls back to _List.FullName
    ''' when no name is passed in.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Keeps a name that was already set, for example one given through the Name and
        ' ParentObject constructor, and only defaults it when the name is empty.
        If Me.Name.Length = 0 Then
            Me.Name = "OrderAddressHistories"
        End If

        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

        ' _List and _Item hold the declared collection and item types, and _ListType and _ItemType
        ' hold whatever App.GetAPITypeForInterface resolves for each of them.
        _List = GetType(OrderAddressHistories)
        _ListType = App.GetAPITypeForInterface(_List)

        _Item = GetType(OrderAddressHistory)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing: with Count = 3, index 3 or -1 gives
    ''' Nothing and index 2 gives the last item.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderAddressHistory
        Get
            If nIndex >= 0 And nIndex < Count Then
                Return DirectCast(MyBase.Item(nIndex), OrderAddressHistory)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first match in the order Expand() yields, or Nothing when no item matches; a
    ''' null predicate is rejected before anything is enumerated.
    ''' </summary>
    Public Overloads Function Find(Match As Predicate(Of OrderAddressHistory)) As OrderAddressHistory
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderAddressHistory))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Iterates Expand() rather than Me, so what is searched depends on what the base Expand
        ' returns for the current state.
        For Each obj As OrderAddressHistory In Expand()
            If Match(obj) Then
                Return obj
            End If
        Next obj

        Return Nothing
    End Function

    ''' <summary>
    ''' Same scan as Find but collects every match; it returns an empty list, never Nothing, when
    ''' nothing matches.
    ''' </summary>
    Public Overloads Function FindAll(Match As Predicate(Of OrderAddressHistory)) As List(Of OrderAddressHistory)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderAddressHistory))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Dim lFoundObjects As New List(Of OrderAddressHistory)
        For Each obj As OrderAddressHistory In Expand()
            If Match(obj) Then
                lFoundObjects.Add(obj)
            End If
        Next obj
        Return lFoundObjects

    End Function

    ''' <summary>
    ''' Shadows the base Expand only to hand back this collection type; the DirectCast throws
    ''' InvalidCastException if the base returns any other type.
    ''' </summary>
    Public Shadows Function Expand() As OrderAddressHistories
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), OrderAddressHistories)
    End Function

    Public Shadows Function Expand(newFilter As Filter) As OrderAddressHistories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        Return DirectCast(MyBase.Expand(newFilter), OrderAddressHistories)
    End Function

    ''' <summary>
    ''' append is passed through unchanged; its effect is decided by the base Expand.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As OrderAddressHistories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), OrderAddressHistories)
    End Function

    ''' <summary>
    ''' Loads by key: any earlier filter criteria are cleared, and then the single id is added as
    ''' text, so 42 becomes the criterion "42" on OrderAddressHistoryId before the parameterless
    ''' Fill runs.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrderAddressHistoryId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderAddressHistoryId As Long)")
        Filter.Reset()
        Filter.Add("OrderAddressHistoryId", CStr(OrderAddressHistoryId))
        Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 after the base add, which is the last position; if the collection held 2
    ''' items, the result is 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As OrderAddressHistory) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderAddressHistory)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base class create and add the new item, then casts it to the item type; the cast
    ''' throws if the base produces a different type.
    ''' </summary>
    Public Overridable Overloads Function Add() As OrderAddressHistory
        _logger.Debug(BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), OrderAddressHistory)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As OrderAddressHistory)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderAddressHistory)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds one schema that maps each property to a column of ORDER_ADDRESS_HISTORY and adds it
    ''' to Schemas; optional arguments override the schema name and the item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim sc As Milerel.API.Core.Schema

        sc = New Milerel.API.Core.Schema

        ' An empty or missing strFullName falls back to the full name of the collection type set
        ' in InitializeClass.
        If Not String.IsNullOrEmpty(strFullName) Then
            sc.Name = strFullName
        Else
            sc.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            sc.ItemCaption = strItemCaption
        Else
            sc.ItemCaption = "Order Address History"
        End If
        sc.TableName = "ORDER_ADDRESS_HISTORY"
        sc.UsePrimarySearchGroup = True
        sc.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

        ' Each block below creates one property description: Name is the property name and
        ' ColumnName is the database column. Type, caption, required flag and length or range
        ' rules follow in the same pattern.
        Dim pvAddedBy As Milerel.API.Core.StringValuePropertyInfo

        pvAddedBy = New Milerel.API.Core.StringValuePropertyInfo
        With pvAddedBy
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

        sc.Add(pvAddedBy)

        ' Unlike AddedBy, this property does not set IsRequired, and no length or range is given
        ' for any date property.
        Dim pvAddedOn As Milerel.API.Core.DateValuePropertyInfo

        pvAddedOn = New Milerel.API.Core.DateValuePropertyInfo
        With pvAddedOn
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

        sc.Add(pvAddedOn)

        Dim pvAddressLabel As Milerel.API.Core.StringValuePropertyInfo

        pvAddressLabel = New Milerel.API.Core.StringValuePropertyInfo
        With pvAddressLabel
            .Name = "AddressLabel"
            .ColumnName = "ADDRESS_LABEL"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Address Label"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 1000
        End With

        sc.Add(pvAddressLabel)

        Dim pvAddressTypeCode As Milerel.API.Core.StringValuePropertyInfo

        pvAddressTypeCode = New Milerel.API.Core.StringValuePropertyInfo
        With pvAddressTypeCode
            .Name = "AddressTypeCode"
            .ColumnName = "ADDRESS_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Address Type"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 24
        End With

        sc.Add(pvAddressTypeCode)

        Dim pvAddressUseCode As Milerel.API.Core.StringValuePropertyInfo

        pvAddressUseCode = New Milerel.API.Core.StringValuePropertyInfo
        With pvAddressUseCode
            .Name = "AddressUseCode"
            .ColumnName = "ADDRESS_USE_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Address Use"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 24
        End With

        sc.Add(pvAddressUseCode)

        ' Neither ConcurrencyId nor AddedOn sets IsRequired; the range 0 to 999999999999 is the
        ' same as for the other Long ids here.
        Dim pvConcurrencyId As Milerel.API.Core.LongValuePropertyInfo

        pvConcurrencyId = New Milerel.API.Core.LongValuePropertyInfo
        With pvConcurrencyId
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
            .MinValue = 0L
            .MaxValue = 999999999999L
        End With

        sc.Add(pvConcurrencyId)

        Dim pvCustomerAddressId As Milerel.API.Core.LongValuePropertyInfo

        pvCustomerAddressId = New Milerel.API.Core.LongValuePropertyInfo
        With pvCustomerAddressId
            .Name = "CustomerAddressId"
            .ColumnName = "CUS_ADDRESS_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Address ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0L
            .MaxValue = 999999999999L
        End With

        sc.Add(pvCustomerAddressId)

        Dim pvMasterCustomerId As Milerel.API.Core.StringValuePropertyInfo

        pvMasterCustomerId = New Milerel.API.Core.StringValuePropertyInfo
        With pvMasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ship-To ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The maximum length is read at run time from a cached application parameter and not
            ' fixed here. CInt throws if the stored value cannot be converted, and this runs each
            ' time a schema is built.
            .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With

        sc.Add(pvMasterCustomerId)

        Dim pvOrderAddressHistoryId As Milerel.API.Core.LongValuePropertyInfo

        pvOrderAddressHistoryId = New Milerel.API.Core.LongValuePropertyInfo
        With pvOrderAddressHistoryId
            .Name = "OrderAddressHistoryId"
            .ColumnName = "ORDER_ADDRESS_HISTORY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Address History ID"
            .IsValueType = True
            .IsRequired = True
            ' The only property with a key position, which makes it the key that Fill(Long)
            ' filters on.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0L
            .MaxValue = 999999999999L
        End With

        sc.Add(pvOrderAddressHistoryId)

        Dim pvOrderLineNumber As Milerel.API.Core.IntegerValuePropertyInfo

        pvOrderLineNumber = New Milerel.API.Core.IntegerValuePropertyInfo
        With pvOrderLineNumber
            .Name = "OrderLineNumber"
            .ColumnName = "ORDER_LINE_NO"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Line"
            .IsValueType = True
            .IsRequired = True
            ' OrderLineNumber and OrderNumber are the only properties marked for advanced search.
            ' The line range is -999 to 999, so negative line numbers pass the range check.
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With

        sc.Add(pvOrderLineNumber)

        Dim pvOrderNumber As Milerel.API.Core.StringValuePropertyInfo

        pvOrderNumber = New Milerel.API.Core.StringValuePropertyInfo
        With pvOrderNumber
            .Name = "OrderNumber"
            .ColumnName = "ORDER_NO"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Number"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORDER_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 10
        End With

        sc.Add(pvOrderNumber)

        Dim pvSubCustomerId As Milerel.API.Core.IntegerValuePropertyInfo

        pvSubCustomerId = New Milerel.API.Core.IntegerValuePropertyInfo
        With pvSubCustomerId
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Sub customer ids are limited to 0 through 999, unlike the line number, which also
            ' admits negatives.
            .MinValue = 0
            .MaxValue = 999
        End With

        sc.Add(pvSubCustomerId)

        Dim pvUseDate As Milerel.API.Core.DateValuePropertyInfo

        pvUseDate = New Milerel.API.Core.DateValuePropertyInfo
        With pvUseDate
            .Name = "UseDate"
            .ColumnName = "USE_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Use Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With

        sc.Add(pvUseDate)

        'add our schema to our schemas collection
        Schemas.Add(sc)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without an instance: it resolves the item type through
    ''' App.GetAPITypeForInterface and asks that type for its property descriptors.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim sdkType As Type = App.GetAPITypeForInterface(GetType(OrderAddressHistory))
        ' The search covers public static methods, including ones inherited through
        ' FlattenHierarchy, so a PropertyDescriptors method on a base of the resolved type is
        ' found too.
        Dim mi As System.Reflection.MethodInfo = sdkType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' With no such method, it falls back to the standard descriptors that TypeDescriptor
        ' reports for the resolved type.
        If mi Is Nothing Then
            Return TypeDescriptor.GetProperties(sdkType)
        Else
            ' Invoked with a null target and no arguments, which works because only static methods
            ' are matched above.
            Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
