Namespace API.Core

''' <summary>
''' Passes values between the row and callers unchanged, with no conversion, defaults or validation.
''' </summary>
Public Class ObjectValuePropertyInfo
    Inherits ValuePropertyInfo

    Public Overrides Function GetColumnValue(ByVal Row As System.Data.DataRow) As Object
        Return Row(_ColumnName)
    End Function
    Public Overrides Function UnicodeQuotedValue(ByVal Value As Object) As String
        Return QuotedValue(Value)
    End Function
    ''' <summary>
    ''' QuotedValue, UnicodeQuotedValue and SQLValue all return the value's CStr text without adding
    ''' quotes.
    ''' </summary>
    Public Overrides Function QuotedValue(ByVal Value As Object) As String
        Return CStr(Value)
    End Function
    Public Overrides Sub SetColumnValue(ByVal Obj As BusinessObject, ByVal Row As System.Data.DataRow, ByVal Value As Object)
        Row(_ColumnName) = Value
    End Sub

    Public Overrides Function SQLValue(ByVal Value As Object) As String
        Return CStr(Value)
    End Function

End Class
End Namespace
