' Typed collection of OrderDetailEftRejectedPaymentDetail items built on BusinessObjectCollection.
' InitializeClass binds the list and item types, resolving each through Global.App, and
' InitializeSchema describes the backing table and its columns. Fill(id) narrows the shared Filter
' to one key value before running the base Fill. Find and FindAll apply a caller's predicate to
' the collection that Expand returns. The shadowed Add, Remove and Expand members log and then
' pass through to the base, casting results to this collection's own types.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace OrderInfo

''' <summary>
''' Serializable pairs with the (SerializationInfo, StreamingContext) constructor below, and the
''' binding attributes let the collection be used as a bindable list.
''' </summary>
<Serializable()>
<Description("OrderDetailEftRejectedPaymentDetails")>
<Bindable(True)>
<ListBindable(True)>
Public Class OrderDetailEftRejectedPaymentDetails
    Inherits BusinessObjectCollection
#Region "Declarations"
    ''' <summary>
    ''' Shared by every instance, so all members write Debug trace lines through the same class
    ''' logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

#Region "Constructors"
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
    ''' Deserialization constructor: it hands the stored state straight to the base, which is what
    ''' the Serializable attribute relies on.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Setup"
    ''' <summary>
    ''' Base-class setup hook that records which types and namespace this collection represents.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Only an empty Name is replaced, so a non-empty Name is left as it is.
        If Name.Length = 0 Then
            Name = "OrderDetailEftRejectedPaymentDetails"
        End If

        MilerelNamespace = NamespaceEnum.OrderInfo           ' Set the business object's associated Milerel namespace

        ' _List is this class's own type, and _ListType is whatever concrete type Global.App maps
        ' it to. InitializeSchema falls back to _List.FullName, so _List must be set before a
        ' schema is built without an explicit name.
        _List = GetType(OrderDetailEftRejectedPaymentDetails)  ' Set the _List & _ListType object associated to this class
        _ListType = [Global].App.GetAPITypeForInterface(_List)


        ' Item type and its mapped API type; PropertyDescriptors resolves the same item mapping
        ' independently with its own lookup.
        _Item = GetType(OrderDetailEftRejectedPaymentDetail)  ' Set the _Item & _ItemType object associated to this class
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)


        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region

#Region "Public Properties"
    ''' This property allows the collection to be accessed by ordinal, ie: Collection.Item(0)
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailEftRejectedPaymentDetail
        Get
            ' Out-of-range indexes return Nothing instead of throwing, e.g. with Count = 3 both
            ' Item(3) and Item(-1) give Nothing, while Item(2) returns the last element.
            If nIndex >= 0 And nIndex < Count Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns the first element that satisfies Match, or Nothing when none does.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of OrderDetailEftRejectedPaymentDetail)) As OrderDetailEftRejectedPaymentDetail
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailEftRejectedPaymentDetail))")

        ' A Nothing predicate fails here, before Expand is called.
        If Match Is Nothing Then Throw New ArgumentNullException(NameOf(Match))

        ' The search runs over the collection returned by Expand, not over Me directly, and each
        ' element is cast to the item type before Match sees it.
        Dim objectList As OrderDetailEftRejectedPaymentDetails = Expand()
        Return objectList.Select(Of OrderDetailEftRejectedPaymentDetail)(Function(obj) DirectCast(obj, OrderDetailEftRejectedPaymentDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Returns every matching element in order; when nothing matches the result is an empty List,
    ''' not Nothing, because ToList always builds a list.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of OrderDetailEftRejectedPaymentDetail)) As List(Of OrderDetailEftRejectedPaymentDetail)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailEftRejectedPaymentDetail))")

        If Match Is Nothing Then Throw New ArgumentNullException(NameOf(Match))

        Dim objectList As OrderDetailEftRejectedPaymentDetails = Expand()
        Return objectList.Select(Of OrderDetailEftRejectedPaymentDetail)(Function(obj) DirectCast(obj, OrderDetailEftRejectedPaymentDetail)).Where(Function(obj) Match(obj)).ToList()

    End Function
#End Region

#Region "Base Class Overrides"
    ''' <summary>
    ''' The three Expand overloads only log and forward to the base, retyping the result as this
    ''' collection so callers such as Find get the concrete type.
    ''' </summary>
    Public Shadows Function Expand() As OrderDetailEftRejectedPaymentDetails
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailEftRejectedPaymentDetails
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' append is passed through unchanged; its meaning belongs to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailEftRejectedPaymentDetails
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
#End Region

#Region "CRUD operations"
    ''' Populate collection with data
    Public Overridable Overloads Sub Fill(ByVal OrderDetailEftRejectedPymtDetailId As Long)

        ' Loads the collection by one key value by rewriting the Filter and then running the
        ' parameterless Fill.
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderDetailEftRejectedPymtDetailId As Long)")

        ' Reset clears earlier conditions first; without it, a condition left from a previous Fill
        ' could combine with the new id.
        Filter.Reset()

        ' The id is sent as text, e.g. 42 becomes "42", and is keyed by the property name that
        ' InitializeSchema marks with KeyPosition 1.
        Filter.Add("OrderDetailEftRejectedPymtDetailId", CStr(OrderDetailEftRejectedPymtDetailId))

        ' The parameterless Fill reads the Filter just set up.
        Fill()
    End Sub

    ''' <summary>
    ''' Adds an existing item and reports its index as Count - 1, the last position: after adding to
    ''' a collection of 3, the result is 3.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As OrderDetailEftRejectedPaymentDetail) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailEftRejectedPaymentDetail)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' Create a new BusinessObject instance and add it to the collection
    Public Overridable Shadows Function Add() As OrderDetailEftRejectedPaymentDetail
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base creates the new element; the DirectCast throws InvalidCastException if that
        ' element is not an OrderDetailEftRejectedPaymentDetail.
        Return DirectCast(MyBase.Add(), OrderDetailEftRejectedPaymentDetail)
    End Function

    ''' Remove the provided object from the collection
    Public Overridable Sub Remove(ByVal Item As OrderDetailEftRejectedPaymentDetail)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailEftRejectedPaymentDetail)")
        MyBase.Remove(Item)
    End Sub
#End Region

#Region "Schema"

    ''' <summary>
    ''' Builds the one schema for this collection; an empty or Nothing strFullName or strItemCaption
    ''' falls back to the defaults, as IsNullOrEmpty treats both the same.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim sh As New Schema

        If Not String.IsNullOrEmpty(strFullName) Then
            sh.Name = strFullName
        Else
            sh.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            sh.ItemCaption = strItemCaption
        Else
            sh.ItemCaption = "Order Detail Eft Rejected Pymt Detail"
        End If

        ' Maps the collection to a database table rather than another object type, as
        ' DatabaseObjectType states.
        sh.TableName = "ORDER_DETAIL_EFT_REJECTED_PYMT_DETAIL"

        sh.UsePrimarySearchGroup = True

        sh.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        ' Each property info pairs a property Name with its ColumnName and a TypeRef; for strings
        ' MinLength and MaxLength bound the text, so AchReturnCode allows 0 to 24 characters.
        Dim ipi As StringValuePropertyInfo

        ipi = New StringValuePropertyInfo
        With ipi
            .Name = "AchReturnCode"
            .ColumnName = "ACH_RETURN_CODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ach Return"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        sh.Add(ipi)
        ipi = New StringValuePropertyInfo
        With ipi
            ' Property and column names may differ: AddedBy is stored in ADDOPER and, unlike
            ' ChangedBy, is marked required.
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        sh.Add(ipi)
        ' Date properties carry no length or value bounds, only the type, the caption and whether
        ' they are required.
        Dim dpi As DateValuePropertyInfo
        dpi = New DateValuePropertyInfo
        With dpi
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        sh.Add(dpi)
        ipi = New StringValuePropertyInfo
        With ipi
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        sh.Add(ipi)
        dpi = New DateValuePropertyInfo
        With dpi
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        sh.Add(dpi)
        dpi = New DateValuePropertyInfo
        With dpi
            .Name = "CollectionAttemptDate"
            .ColumnName = "COLLECTION_ATTEMPT_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Collection Attempt Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        sh.Add(dpi)
        ipi = New StringValuePropertyInfo
        With ipi
            ' ConcurrencyId is a required string of at most 9 characters.
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 9
        End With
        sh.Add(ipi)
        Dim spi As LongValuePropertyInfo
        spi = New LongValuePropertyInfo
        With spi
            ' Not marked required; like the other Long ids, the allowed range is 0 to
            ' 999999999999, twelve digits.
            .Name = "EFT681ReportingJobId"
            .ColumnName = "EFT681_TRS_JOB_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "EFT681 Reporting Job Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        sh.Add(spi)
        spi = New LongValuePropertyInfo
        With spi
            .Name = "OrderDetailEftRejectedPymtDetailId"
            .ColumnName = "ORDER_DETAIL_EFT_REJECTED_PYMT_DETAIL_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Detail Eft Rejected Pymt Detail Id"
            .IsValueType = True
            .IsRequired = True
            ' KeyPosition 1 makes this the key column, the one Fill(id) filters on; no other
            ' property in this schema sets a key position.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        sh.Add(spi)
        spi = New LongValuePropertyInfo
        With spi
            .Name = "OrderDetailEftRejectedPymtId"
            .ColumnName = "ORDER_DETAIL_EFT_REJECTED_PYMT_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Detail Eft Rejected Pymt Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        sh.Add(spi)

        ' The finished schema is registered on Me.Schemas; the properties above are defined only
        ' by the Add calls made before this point.
        Me.Schemas.Add(sh)

        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region

#Region "Reflection Support"

    ' Used in querying a single property without the need to create an instance of the object.
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        ' Shared, so no instance is needed: it resolves the item's mapped type and asks that type
        ' for its descriptors.
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailEftRejectedPaymentDetail))
        ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class of
        ' the mapped type be found too.
        Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

        ' When the mapped type has no such method, the descriptors come from
        ' TypeDescriptor.GetProperties for that type instead.
        If mi Is Nothing Then
            Return TypeDescriptor.GetProperties(t)
        Else
            ' Invoked with Nothing as the target and no arguments, since the method looked up is
            ' static and takes no parameters.
            Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If

    End Function
#End Region

End Class

End Namespace
