' Provides a typed collection of OrderDetail objects on top of BusinessObjectCollection, with
' OrderDetail types in place of the base's untyped members for indexing, searching, expanding,
' loading, adding and removing. InitializeClass records the list and item types that the base
' collection works with. Find and FindAll search the collection returned by Expand, not this
' instance directly. Fill(OrderNumber, OrderLineNumber) builds the shared Filter and then hands
' off to the parameterless Fill. Each public method logs a debug message through one shared
' logger.
Imports System.ComponentModel
Imports System.Dynamic
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable(), Description("OrderDetails"), Bindable(True), ComponentModel.ListBindable(True)>
    Partial Public Class OrderDetails : Inherits BusinessObjectCollection

#Region " Constructors "
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " InitializeClass "
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A Name set by a constructor is kept; only an empty Name falls back to
            ' "OrderDetails".
            If Name.Length = 0 Then Name = "OrderDetails"
            MilerelNamespace = NamespaceEnum.OrderInfo

            ' The collection and item types are stored together with the API types App resolves
            ' for each of them.
            _List = GetType(OrderDetails)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetail)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Methods"
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetail
            Get
                ' An index outside 0 to Count - 1, such as -1 or Count, returns Nothing rather
                ' than throwing.
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), OrderDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Shadows Function Find(ByVal Match As Predicate(Of OrderDetail)) As OrderDetail
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetail))")
            ' The null check runs before Expand, so a missing predicate causes no expansion.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim oTargetList As OrderDetails
            oTargetList = Expand()
            ' Returns Nothing when no element matches.
            Return (From obj In oTargetList Select _query = CType(obj, OrderDetail) Where Match(_query)).FirstOrDefault()
        End Function

        Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderDetail)) As List(Of OrderDetail)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetail))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim oTargetList As OrderDetails
            oTargetList = Expand()
            ' When nothing matches, the result is an empty list, not Nothing.
            Return (From obj In oTargetList Select _query = CType(obj, OrderDetail) Where Match(_query)).ToList()
        End Function

        Public Shadows Function Expand() As OrderDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast throws if the base returns anything other than an OrderDetails.
            Return DirectCast(MyBase.Expand(), OrderDetails)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), OrderDetails)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), OrderDetails)
        End Function

        Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer)")
            ' Reset runs before the two Add calls, so the criteria added here are the ones in
            ' place when Fill runs.
            Filter.Reset()
            Filter.Add("OrderNumber", OrderNumber)
            ' The line number is stored as text, so 3 becomes "3".
            Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
            ' The parameterless Fill is called only after the filter is built.
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As OrderDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetail)")
            MyBase.Add(Item)
            ' The value is read after the base Add; with two items already present, it returns 2.
            Return Count - 1
        End Function

        Public Overridable Overloads Function Add() As OrderDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            ' Returns the element that the base Add creates, cast to OrderDetail.
            Return DirectCast(MyBase.Add(), OrderDetail)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As OrderDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetail)")
            MyBase.Remove(Item)
        End Sub

#End Region

    End Class

End Namespace
