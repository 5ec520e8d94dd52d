Namespace API.Core
    <Serializable()> _
    Public Class PropertyComparer(Of T)
        Inherits Generic.Comparer(Of T)

        Private _property As System.ComponentModel.PropertyDescriptor
        Private _direction As System.ComponentModel.ListSortDirection

        Public Sub New(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            _property = [property]
            _direction = direction
        End Sub

        Public Overloads Overrides Function Compare(ByVal xWord As T, ByVal yWord As T) As Integer
            ' Get property values
            Dim xValue As Object = GetPropertyValue(xWord, _property.Name)
            Dim yValue As Object = GetPropertyValue(yWord, _property.Name)

            ' Determine sort order
            If _direction = System.ComponentModel.ListSortDirection.Ascending Then
                Return CompareAscending(xValue, yValue)
            Else
                Return CompareDescending(xValue, yValue)
            End If
        End Function

        Public Overloads Function Equals(ByVal xWord As T, ByVal yWord As T) As Boolean
            Return xWord.Equals(yWord)
        End Function

        Public Overloads Function GetHashCode(ByVal obj As T) As Integer
            Return obj.GetHashCode()
        End Function

        Private Function CompareAscending(ByVal xValue As Object, ByVal yValue As Object) As Integer
            Dim result As Integer

            ' If either value is Nothing, Nothing sorts first
            If xValue Is Nothing OrElse yValue Is Nothing Then
                If xValue Is yValue Then
                    result = 0
                ElseIf xValue Is Nothing Then
                    result = -1
                Else
                    result = 1
                End If
                ' If values implement IComparer
            ElseIf TypeOf xValue Is IComparable Then
                result = DirectCast(xValue, IComparable).CompareTo(yValue)
                ' If values don't implement IComparer but are equivalent
            ElseIf xValue.Equals(yValue) Then
                result = 0
                ' Values don't implement IComparer and are not equivalent, so compare as string values
            Else : result = xValue.ToString().CompareTo(yValue.ToString())
            End If

            Return result
        End Function

        Private Function CompareDescending(ByVal xValue As Object, ByVal yValue As Object) As Integer
            ' Return result adjusted for ascending or descending sort order ie
            ' multiplied by 1 for ascending or -1 for descending
            Return CompareAscending(xValue, yValue) * -1
        End Function

        Private Function GetPropertyValue(ByVal value As T, ByVal [property] As String) As Object
            ' Get property
            Dim propertyInfo As System.Reflection.PropertyInfo = value.[GetType]().GetProperty([property])
            ' Return value
            Return propertyInfo.GetValue(value, Nothing)
        End Function

    End Class
End Namespace
