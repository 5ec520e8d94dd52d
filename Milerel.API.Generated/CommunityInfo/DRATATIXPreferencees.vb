' A typed collection of DRATATIXPreferences business objects, built on BusinessObjectCollection,
' where each constructor passes straight to the base. InitializeClass records the collection and
' item types, which the base resolves through Global.App. The indexer, Add, Remove and the Expand
' overloads cast the base results to the specific types. Fill narrows the filter to one order
' number and line before loading. Find and FindAll run a caller's predicate over the expanded
' list.
Imports Milerel.Logging
Namespace CommunityInfo
<System.Serializable(),
System.ComponentModel.Description("DRATATIXPreferencees"),
System.ComponentModel.Bindable(True),
System.ComponentModel.ListBindable(True)>
Partial Public Class DRATATIXPreferencees
    Inherits Milerel.API.Core.BusinessObjectCollection

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' A name already set, for example by the constructor that takes a name and parent, is kept,
    ''' and only an empty one gets the class default.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Me.Name.Length = 0 Then Me.Name = "DRATATIXPreferencees"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
        _List = GetType(CommunityInfo.DRATATIXPreferencees)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CommunityInfo.DRATATIXPreferences)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 gives Nothing instead of throwing. With three items, index 3
    ''' or -1 returns Nothing. The non-short-circuit And evaluates both bounds each time.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CommunityInfo.DRATATIXPreferences
        Get
            If (nIndex >= 0) And (nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex), CommunityInfo.DRATATIXPreferences)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overloads Function Find(ByVal Match As Predicate(Of CommunityInfo.DRATATIXPreferences)) As CommunityInfo.DRATATIXPreferences
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXPreferences))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' This searches the result of Expand(), not only the items already held, and gives Nothing
        ' when no item matches. An item that is not a DRATATIXPreferences makes CType throw
        ' InvalidCastException.
        Return Expand().Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, CommunityInfo.DRATATIXPreferences)).Where(Function(obj As CommunityInfo.DRATATIXPreferences) Match.Invoke(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Uses the same expanded search and cast as Find. An empty list, not Nothing, comes back when
    ''' no item matches.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of CommunityInfo.DRATATIXPreferences)) As List(Of CommunityInfo.DRATATIXPreferences)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXPreferences))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Return Expand().Select(Function(obj As Milerel.API.Core.BusinessObject) CType(obj, CommunityInfo.DRATATIXPreferences)).Where(Function(obj As CommunityInfo.DRATATIXPreferences) Match.Invoke(obj)).ToList()
    End Function

    ''' <summary>
    ''' The three overloads only cast what the base Expand returns. If the base gave some other
    ''' collection type, CType would throw InvalidCastException.
    ''' </summary>
    Public Overloads Function Expand() As DRATATIXPreferencees
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), DRATATIXPreferencees)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As DRATATIXPreferencees
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), DRATATIXPreferencees)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As DRATATIXPreferencees
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), DRATATIXPreferencees)
    End Function

    Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
        ' The filter is reset first, so criteria left from an earlier fill or filter do not narrow
        ' this load.
        Me.Filter.Reset()
        Me.Filter.Add("OrderNumber", OrderNumber)
        ' CStr formats the decimal with the current culture. For example, 2.5 becomes "2.5", or
        ' "2,5" where the comma is the decimal separator.
        Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
        ' The load runs through the parameterless Fill, which sees the filter just built.
        Me.Fill()
    End Sub

    Public Overridable Overloads Function Add(ByVal Item As CommunityInfo.DRATATIXPreferences) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXPreferences)")
        ' The base Add's result is ignored. The value returned is Count - 1 read after the call,
        ' so with two items held before and one appended it is 2, the new item's index.
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    Public Overridable Overloads Function Add() As CommunityInfo.DRATATIXPreferences
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' Creation is left to the base, and its object is cast to the item type.
        Return CType(MyBase.Add(), CommunityInfo.DRATATIXPreferences)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As CommunityInfo.DRATATIXPreferences)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXPreferences)")
        MyBase.Remove(Item)
    End Sub

End Class
End Namespace
