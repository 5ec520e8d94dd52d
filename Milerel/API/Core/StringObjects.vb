Namespace API.Core
    <Serializable()> _
       Public Class StringObjects
        Inherits Collections.ObjectModel.Collection(Of StringObject)

        ''' <summary>
        ''' Walks the list in order and returns the first item whose two values both match ignoring
        ''' case, so ("AB","x") finds ("ab","X"). Returns Nothing when no item matches.
        ''' </summary>
        Default ReadOnly Property Item(ByVal strVal1 As String, ByVal strVal2 As String) As StringObject
            Get
                For Each jv In Me
                    If jv.Value1.ToLower = strVal1.ToLower AndAlso jv.Value2.ToLower = strVal2.ToLower Then
                        Return jv
                    End If
                Next
                Return Nothing
            End Get

        End Property
    End Class
End Namespace
