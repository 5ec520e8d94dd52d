' Defines a typed collection of duplicate-customer-group detail records stored in the
' CUS_DUP_CUST_GROUP_DETAIL table. InitializeClass records the list and item types, and
' InitializeSchema describes six columns, three of which form the composite key. Fill turns those
' three key values into filter entries and then loads. The indexer, Find, FindAll, Expand, Add and
' Remove wrap base collection members and return the detail type. Find and FindAll search the
' items that Expand returns, and PropertyDescriptors exposes the item's bindable properties
' through reflection.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.VisualBasic

Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports TIMSS.Shared
Imports TIMSS.Enumerations

Namespace CustomerInfo

    ''' <summary>
    ''' The Serializable attribute works with the SerializationInfo constructor below, and the
    ''' Bindable and ListBindable attributes let the collection serve as a data-binding source.
    ''' </summary>
    <System.Serializable()>
    <Description("CustomerDuplicateCustomerGroupDetails")>
    <Bindable(True), ListBindable(True)>
    Public Class CustomerDuplicateCustomerGroupDetails
        Inherits BusinessObjectCollection

        'Logging
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructor Methods"
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The runtime calls this constructor when it deserializes the object, and the constructor
        ''' passes the stored state straight to the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Intialize Methods"
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name supplied through the (Name, ParentObject) constructor is kept, and the class
            ' name is used only when no name was given.
            If (Name.Length = 0) Then Name = "CustomerDuplicateCustomerGroupDetails"
            MilerelNamespace = NamespaceEnum.CustomerInfo
            ' The _List and _Item type values are each paired with the concrete type that
            ' [Global].App.GetAPITypeForInterface maps them to.
            _List = GetType(CustomerDuplicateCustomerGroupDetails)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerDuplicateCustomerGroupDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region "Default Item Indexer"
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerDuplicateCustomerGroupDetail
            Get
                ' An index outside 0 to Count-1 returns Nothing instead of throwing. For example,
                ' with Count = 3, both index 3 and index -1 give Nothing, so callers must check
                ' the result for Nothing.
                If (nIndex >= 0 And nIndex < Count) Then
                    Return CType(MyBase.Item(nIndex), CustomerDuplicateCustomerGroupDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Find Methods"

        Public Shadows Function Find(ByVal Match As Predicate(Of CustomerDuplicateCustomerGroupDetail)) As CustomerDuplicateCustomerGroupDetail
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerDuplicateCustomerGroupDetail))")
            ' A null predicate is rejected before Expand runs, so no load or filter work happens
            ' for a bad call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Each element is cast to the detail type and tested in order, and the first match is
            ' returned. If nothing matches, or the expanded list is empty, FirstOrDefault returns
            ' Nothing.
            Return Me.Expand().Select(Function(obj) CType(obj, CustomerDuplicateCustomerGroupDetail)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function


        Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerDuplicateCustomerGroupDetail)) As List(Of CustomerDuplicateCustomerGroupDetail)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDuplicateCustomerGroupDetail))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The result is a new List, so changing it does not change this collection. When no
            ' item matches, the list is empty, never Nothing.
            Return Me.Expand().Select(Function(obj) CType(obj, CustomerDuplicateCustomerGroupDetail)).Where(Function(obj) Match(obj)).ToList()
        End Function

#End Region

#Region "Expand Methods"
        Public Shadows Function Expand() As CustomerDuplicateCustomerGroupDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The base result is returned as this collection type, which lets Find, FindAll and
            ' other callers use the typed members without casting.
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerDuplicateCustomerGroupDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerDuplicateCustomerGroupDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The call forwards the append flag unchanged, so the base Expand decides whether new
            ' results add to or replace what is already loaded.
            Return MyBase.Expand(newFilter, append)
        End Function

#End Region

#Region "Fill Methods"
        Public Overridable Overloads Sub Fill(ByVal DuplicateCustomerGroupId As Decimal, ByVal MasterCustomerId As String, ByVal SubcustomerId As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal DuplicateCustomerGroupId As Decimal,ByVal MasterCustomerId As String,ByVal SubcustomerId As Integer)")

            ' Resetting first stops criteria from an earlier Fill or filter from combining with
            ' the new key. Without this, repeated calls could narrow the result to nothing.
            Filter.Reset()
            ' The key values are added as strings. For example, group 12D becomes "12" and
            ' subcustomer 0 becomes "0". These names match the schema property names at key
            ' positions 1 to 3.
            Filter.Add("DuplicateCustomerGroupId", CStr(DuplicateCustomerGroupId))
            Filter.Add("MasterCustomerId", MasterCustomerId)
            Filter.Add("SubcustomerId", CStr(SubcustomerId))
            Fill()
        End Sub
#End Region

#Region "Add Methods"
        Public Overridable Shadows Function Add(ByVal Item As CustomerDuplicateCustomerGroupDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDuplicateCustomerGroupDetail)")
            ' The item goes through List(Of BusinessObject).Add directly, not through this class's
            ' shadowed Add overloads. The returned index assumes the item was appended at the end,
            ' so an empty collection returns 0.
            CType(Me, List(Of BusinessObject)).Add(Item)
            Return Count - 1
        End Function
        Public Overridable Shadows Function Add() As CustomerDuplicateCustomerGroupDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The parameterless overload lets the base collection create and add the new item, and
            ' then returns that item as the detail type.
            Return MyBase.Add()
        End Function
#End Region

#Region "Remove Methods"
        Public Overridable Shadows Sub Remove(ByVal Item As CustomerDuplicateCustomerGroupDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDuplicateCustomerGroupDetail)")
            MyBase.Remove(Item)
        End Sub
#End Region

#Region "Schema Initialization"
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            ' An empty or null argument falls back to this class's full type name for the schema
            ' name and to a fixed caption for the item caption.
            If String.IsNullOrEmpty(strFullName) Then objSchema.Name = _List.FullName Else objSchema.Name = strFullName
            If String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = "Customer Duplicate Customer Group Detail" Else objSchema.ItemCaption = strItemCaption
            objSchema.TableName = "CUS_DUP_CUST_GROUP_DETAIL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim propDuplicateCustomerGroupId As DecimalValuePropertyInfo
            Dim propMasterCustomerId As StringValuePropertyInfo
            Dim propSubcustomerId As IntegerValuePropertyInfo
            Dim propAddedBy As StringValuePropertyInfo
            Dim propAddedOn As DateValuePropertyInfo
            Dim propConcurrencyId As LongValuePropertyInfo

            'DuplicateCustomerGroupId Property
            propDuplicateCustomerGroupId = New DecimalValuePropertyInfo
            With propDuplicateCustomerGroupId
                .Name = "DuplicateCustomerGroupId"
                .ColumnName = "DUP_CUST_GROUP_ID"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Duplicate Customer Group Id"
                .IsValueType = True
                ' KeyPosition values 1, 2 and 3 on the group id, master customer id and
                ' subcustomer id make up the composite key that Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' The allowed range is plus or minus eighteen nines, so the value fits a
                ' NUMERIC_ID column.
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D

            End With
            objSchema.PropertyInfos.Add(propDuplicateCustomerGroupId)

            'MasterCustomerId Property
            propMasterCustomerId = New StringValuePropertyInfo
            With propMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is not fixed here. It comes from the cached application
                ' parameter at the moment the schema is built, and CInt throws if that parameter
                ' value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.PropertyInfos.Add(propMasterCustomerId)

            'SubcustomerId Property
            propSubcustomerId = New IntegerValuePropertyInfo
            With propSubcustomerId
                .Name = "SubcustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subcustomer Id"
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' Subcustomer ids must fall between 0 and 999. Fill accepts any Integer and does
                ' not check this range itself.
                .MinValue = 0
                .MaxValue = 999

            End With
            objSchema.PropertyInfos.Add(propSubcustomerId)

            'AddedBy Property
            propAddedBy = New StringValuePropertyInfo
            With propAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.PropertyInfos.Add(propAddedBy)

            'AddedOn Property
            propAddedOn = New DateValuePropertyInfo
            With propAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' ServerDateTime is read once, when the schema is built, so this default is that
                ' single timestamp and not a fresh time for each item.
                .DefaultValue = [Global].App.ServerDateTime
            End With
            objSchema.PropertyInfos.Add(propAddedOn)

            'ConcurrencyId Property
            propConcurrencyId = New LongValuePropertyInfo
            With propConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' Concurrency ids start at 0 and are limited to 0 through 999999999999 (twelve
                ' nines).
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.PropertyInfos.Add(propConcurrencyId)

            ' The finished schema is registered only after all six property infos have been added,
            ' so a missing Add call above would leave that column out of the table mapping.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region "PROPERTY DESCRIPTORS"
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerDuplicateCustomerGroupDetail))
            ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
            ' class of the mapped item type also be found.
            Dim methodInfo As MethodInfo = _type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If methodInfo Is Nothing Then
                ' If no such method exists, the descriptors are read directly from the mapped type
                ' through TypeDescriptor.
                Return TypeDescriptor.GetProperties(_type)
            Else
                ' The method is static, so it is invoked with no target and no arguments, and its
                ' result is cast to the descriptor collection.
                Return DirectCast(methodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class
End Namespace
