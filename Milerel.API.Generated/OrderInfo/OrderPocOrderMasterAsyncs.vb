Option Explicit On
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports System
Imports TIMSS
Imports TIMSS.Enumerations

Namespace OrderInfo

    ''' <summary>Collection for <see cref="OrderPocOrderMasterAsync">OrderPocOrderMasterAsync business objects</see>.</summary>
    ''' <seealso cref="Milerel.API.Generated.OrderInfo.OrderPocOrderMasterAsync">OrderInfo.OrderPocOrderMasterAsync Business Object</seealso>
    <Serializable()>
    <Description("OrderPocOrderMasterAsyncs")>
    <Bindable(True)>
    <ListBindable(True)>
    Partial Public Class OrderPocOrderMasterAsyncs
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance. The Debug calls only trace entry into each
        ''' member.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor. The runtime calls this exact signature when it rebuilds a
        ''' serialized collection, so keep it even though nothing in code calls it.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name passed to the (Name, ParentObject)
            ' constructor is kept.
            If MyBase.Name.Length = 0 Then MyBase.Name = "OrderPocOrderMasterAsyncs"
            MyBase.MilerelNamespace = NamespaceEnum.OrderInfo
            ' _List is also read by InitializeSchema, which uses its full name as the default
            ' schema name.
            _List = GetType(OrderPocOrderMasterAsyncs)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderPocOrderMasterAsync)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        ''' <summary>Indexer into collection.</summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderPocOrderMasterAsync
            Get
                ' Out-of-range indexes, negative ones included, return Nothing instead of
                ' throwing. With Count = 3, index 3 and index -1 both return Nothing, so callers
                ' must test the result.
                If (nIndex >= 0) And (nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), OrderPocOrderMasterAsync)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        
        ''' <summary>Find a OrderPocOrderMasterAsync in the collection that matches the Match condition.</summary>
        ''' <param name="Match">Predicate to find matching Item.</param>
        ''' <returns>OrderPocOrderMasterAsync if found, otherwise null/Nothing.</returns>
        Public Function Find(ByVal Match As System.Predicate(Of OrderPocOrderMasterAsync)) As OrderPocOrderMasterAsync
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderPocOrderMasterAsync))")
            ' A missing predicate fails here, before Expand does any work.
            If (Match Is Nothing) Then Throw New System.ArgumentNullException("Match")
            ' The search runs over the expanded collection, not only the items already held, so
            ' each Find or FindAll costs as much as an Expand.
            Dim SearchCollection As OrderInfo.OrderPocOrderMasterAsyncs = Expand()
            ' The first match in expanded order wins, and no match gives Nothing. An element that
            ' is not an OrderPocOrderMasterAsync makes the cast throw InvalidCastException.
            Return SearchCollection.Select(Function(obj) CType(obj, OrderPocOrderMasterAsync)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
        
        ''' <summary>Find all OrderPocOrderMasterAsyncs in the collection that match the Match condition.</summary>
        ''' <param name="Match">Predicate to find matching items.</param>
        ''' <returns>Collection of selected items.</returns>
        Public Function FindAll(ByVal Match As System.Predicate(Of OrderPocOrderMasterAsync)) As System.Collections.Generic.List(Of OrderPocOrderMasterAsync)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderPocOrderMasterAsync))")
            If (Match Is Nothing) Then Throw New System.ArgumentNullException("Match")
            Dim SearchCollection As OrderInfo.OrderPocOrderMasterAsyncs = Expand()
            ' ToList never returns Nothing: when nothing matches the caller gets an empty list.
            Return SearchCollection.Select(Function(obj) CType(obj, OrderPocOrderMasterAsync)).Where(Function(obj) Match(obj)).ToList()
        End Function
        
        ''' <summary>Expands the current collection and 'appends' it with the current collection.</summary>
        ''' <remarks>This feature only works with searchable collections.</remarks>
        ''' <returns>Collection of expanded items.</returns>
        Public Shadows Function Expand() As OrderPocOrderMasterAsyncs
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The cast throws InvalidCastException if the base returns a different collection
            ' type. Nothing passes through unchanged.
            Return CType(MyBase.Expand(),OrderPocOrderMasterAsyncs)
        End Function
        
        ''' <summary>Expands the current collection and 'appends' it with the current collection.</summary>
        ''' <remarks>This feature only works with searchable collections.</remarks>
        ''' <param name="newFilter">Filter to apply prior to expand.</param>
        ''' <returns>Collection of expanded items.</returns>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As OrderPocOrderMasterAsyncs
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),OrderPocOrderMasterAsyncs)
        End Function
        
        ''' <summary>Expands the current collection and 'appends' it with the current collection.</summary>
        ''' <remarks>This feature only works with searchable collections.</remarks>
        ''' <param name="newFilter">Filter to apply prior to expand.</param>
        ''' <param name="append">Indicates the current collection should be appended to newly expanded collection.</param>
        ''' <returns>Collection of expanded items.</returns>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As OrderPocOrderMasterAsyncs
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append),OrderPocOrderMasterAsyncs)
        End Function
        
        ''' <summary>Fill a OrderPocOrderMasterAsync business object based on the full primary key.</summary>
        ''' <param name="OrderMasterAsyncId">OrderMasterAsyncId</param>
        Public Overridable Overloads Sub Fill(ByVal OrderMasterAsyncId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderMasterAsyncId As String)")
            ' The filter is reset first so that conditions from an earlier search are not combined
            ' with the key, which could otherwise narrow the result to nothing.
            Filter.Reset
            ' The condition uses the property name, not the column name ORDER_MASTER_ASYNC_ID. It
            ' is the only key column in the schema, so this one condition is the full primary key.
            Filter.Add("OrderMasterAsyncId", OrderMasterAsyncId)
            Fill()
        End Sub
        
        ''' <summary>Add a OrderPocOrderMasterAsync to the collection.</summary>
        ''' <param name="Item">OrderPocOrderMasterAsync Item</param>
        Public Overridable Shadows Function Add(ByVal Item As OrderInfo.OrderPocOrderMasterAsync) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderPocOrderMasterAsync)")
            MyBase.Add(CType(Item, BusinessObject))
            ' The index is worked out from Count after the call. With 4 items before, an appended
            ' item reports index 4.
            Return (Me.Count - 1)
        End Function
        
        ''' <summary>Add a New OrderPocOrderMasterAsync to the collection after creating it.</summary>
        Public Overridable Shadows Function Add() As OrderInfo.OrderPocOrderMasterAsync
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(),OrderInfo.OrderPocOrderMasterAsync)
        End Function
        
        ''' <summary>Removes a OrderPocOrderMasterAsync from the collection.</summary>
        ''' <param name="Item">OrderPocOrderMasterAsync to remove.</param>
        Public Overridable Sub Remove(ByVal Item As OrderInfo.OrderPocOrderMasterAsync)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderPocOrderMasterAsync)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub
        
    End Class
    
End Namespace
