' Fills several business object collections in one call and returns them in input order. One
' overload takes MultiCollectionFillItems: it gets each named collection through
' [Global].GetCollection under the shared BusinessContext, appends that item's filters and fills
' it. The other overload runs Search and then FillTarget on each SearchObject and collects its
' Target. MultiCollectionFillItems and MultiCollectionFillItem only carry the context, names and
' filters for the first overload.
Imports TIMSS.Common
Imports TIMSS.Interfaces
Imports TIMSS.SqlObjects
Imports Milerel.DataAccess.SqlHelpers
Imports System.Linq

Namespace API.Core
    Public Class MultipleCollectionUtilities
        Public Function FillMultipleCollections(ByVal input As MultiCollectionFillItems) As List(Of BusinessObjectCollection)
            Dim boc As BusinessObjectCollection
            Dim result As New List(Of BusinessObjectCollection)
            For Each cx As MultiCollectionFillItem In input.dx
                boc = [Global].GetCollection(input.BusinessContext, cx.CollectionName)
                ' Filters are appended in list order before Fill, so all of them are in place for
                ' this fill.
                For Each filt As FilterItem In cx.Filter
                    boc.Filter.Add(filt)
                Next
                boc.Fill()
                result.Add(boc)
            Next
            Return result
        End Function

        Public Function FillMultipleCollections(ByVal searchObjects As List(Of Milerel.API.Core.SearchObject)) As List(Of BusinessObjectCollection)

            Dim result As New List(Of BusinessObjectCollection)
            ' Objects are handled one after another. An exception from any Search or FillTarget
            ' ends the call, and no partial list is returned.
            For Each searchObject As SearchObject In searchObjects
                searchObject.Search()
                searchObject.FillTarget()
                result.Add(searchObject.Target)
            Next
            Return result
        End Function

        ''' <summary>
        ''' Keeps the first request for each SQL text and drops later ones whose SQL matches by
        ''' StringsEqual, in the original order. For example, SQL A, B, A gives A, B. An empty input
        ''' returns Nothing, because the set is only created when the first request is reached.
        ''' </summary>
        Private Function RemoveDuplicateRequests(ByVal pendingCommands As IRequestSet) As IRequestSet
            'The following code removes duplicate requests from the IRequestSet before processing.
            Dim tempRequestSet As IRequestSet = Nothing
            Dim newset As Boolean
            Dim i, j As Integer

            For i = 0 To pendingCommands.Count - 1
                If Not tempRequestSet Is Nothing Then
                    newset = True
                    ' The scan keeps going after a match, but newset only ever changes to False,
                    ' so the outcome is the same.
                    For j = 0 To tempRequestSet.Count - 1
                        If TIMSS.Common.Utilities.StringsEqual(tempRequestSet.Item(j).SQL, pendingCommands.Item(i).SQL) Then
                            newset = False
                        End If
                    Next
                    If newset Then
                        tempRequestSet.Add(pendingCommands.Item(i))
                    End If
                Else
                    tempRequestSet = New Milerel.DataAccess.RequestSet
                    tempRequestSet.Add(pendingCommands.Item(i))
                End If
            Next
            Return tempRequestSet
        End Function

    End Class

    <Serializable()> _
    Public Class MultiCollectionFillItems
        ''' <summary>
        ''' Both fields are fixed at construction, but callers still add entries through dx because
        ''' the list itself can be changed.
        ''' </summary>
        Private ReadOnly _bizContext As BusinessContext
        Private ReadOnly _multiCollectionFillItems As List(Of MultiCollectionFillItem)

        Public Sub New(ByVal BizContext As BusinessContext)
            _bizContext = BizContext
            _multiCollectionFillItems = New List(Of Milerel.API.Core.MultiCollectionFillItem)
        End Sub

        Public ReadOnly Property BusinessContext() As BusinessContext
            Get
                Return _bizContext
            End Get
        End Property

        Public ReadOnly Property dx() As List(Of MultiCollectionFillItem)
            Get
                Return _multiCollectionFillItems
            End Get
        End Property

    End Class

    <Serializable()> _
    Public Class MultiCollectionFillItem
        Private _CollectionName As String
        Private _Filter As List(Of FilterItem)

        ''' <summary>
        ''' The filter list starts empty and has no setter, so callers add FilterItems to it rather
        ''' than replace it.
        ''' </summary>
        Public Sub New(ByVal collectionName As String)
            _CollectionName = collectionName
            _Filter = New List(Of FilterItem)
        End Sub
        Public Property CollectionName() As String
            Get
                Return _CollectionName
            End Get
            Set(ByVal Value As String)
                _CollectionName = Value
            End Set
        End Property

        Public ReadOnly Property Filter() As List(Of FilterItem)
            Get
                Return _Filter
            End Get
        End Property

    End Class

End Namespace
