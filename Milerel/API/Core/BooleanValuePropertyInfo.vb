Namespace API.Core


Public Class BooleanValuePropertyInfo
    Inherits ValuePropertyInfo

    Public Overrides Function GetColumnValue(ByVal Row As System.Data.DataRow) As Object
        If Row.IsNull(_ColumnName) OrElse Row(_ColumnName) Is Nothing Then
            Return False
        Else
            Select Case CType(Row(_ColumnName), String).ToUpper()
                'ideally, a 1 or 0 in the database would translate to true / false respectively... 
                'However, legacy values are 'T'/'F' strings.
                Case "TRUE", "YES", "T", "Y", "1"
                    Return True
                Case Else
            End Select
            Return False
        End If
    End Function

    Public Overrides Sub SetColumnValue(ByVal Obj As BusinessObject, ByVal Row As System.Data.DataRow, ByVal Value As Object)
        If Me._ColumnName.Length = 0 Then Return

        If TypeOf Value Is DBNull OrElse Value Is Nothing Then
            Row(_ColumnName) = DBNull.Value
            Return
        End If

        If Value.GetType Is GetType(Boolean) Then
            If CBool(Value) Then
                Row(_ColumnName) = "Y"
            Else
                Row(_ColumnName) = "N"
            End If
            Return
        End If

        Select Case CType(Value, String).ToUpper()
            'ideally, a 1 or 0 in the database would translate to true / false respectively... 
            'However, legacy values are 'T'/'F' strings.
            Case "TRUE", "YES", "T", "Y", "1"
                Row(_ColumnName) = "Y"
                Return
            Case Else
        End Select

        Row(_ColumnName) = "N"
    End Sub

    Public Overrides Function UnicodeQuotedValue(ByVal Value As Object) As String
        Dim FormattedValue As String = SQLValue(Value)

        If FormattedValue = "null" Then Return FormattedValue

        If Me.Unicode Then Return String.Format("N'{0}'", FormattedValue.Replace("'", "''"))

        Return String.Format("'{0}'", FormattedValue.Replace("'", "''"))
    End Function

    Public Overrides Function QuotedValue(ByVal Value As Object) As String
        Dim FormattedValue As String = SQLValue(Value)

        If FormattedValue = "null" Then Return FormattedValue

        Return String.Format("'{0}'", FormattedValue.Replace("'", "''"))
    End Function

    Public Overrides Function SQLValue(ByVal Value As Object) As String
        'instances where the value is nothing: 
        ' * Roughly this would only come into play before the object is saved
        If Value Is Nothing Then Return "null"

        'instances where the value is not nothing, but may be DBNull
        ' * Loaded object can come into play here (Delete, update... etc)
        If Value Is DBNull.Value Then Return "null"

        If Value.GetType() Is GetType(Boolean) Then
            If CBool(Value) Then Return "Y"

            Return "N"
        End If

        Select Case CType(Value, String).ToUpper()
            Case "TRUE", "YES", "T", "Y", "1"
                Return "Y"
            Case Else
        End Select

        Return "N"
    End Function

    Public Overrides Property DefaultValue() As Object
        Get
            If String.IsNullOrEmpty(_DefaultValue) Then
                If _IsRequired Then
                    Return False
                Else
                    Return DBNull.Value
                End If
            End If
            Select Case CType(_DefaultValue, String).ToUpper()
                Case "YES", "T", "Y"
                    Return True
                Case "NO", "F", "N"
                    Return False
                Case Else
            End Select
            Return CBool(_DefaultValue)
        End Get
        Set(ByVal value As Object)
            _DefaultValue = value
        End Set
    End Property
End Class
End Namespace
