Imports Milerel.API.Core.LookupEnums

Namespace API.Core


Public Class CodePropertyInfo
    Inherits ValuePropertyInfo

    Friend _Parameters As ICodeParameterList

    Public Property Parameters() As Global.Milerel.API.Core.ICodeParameterList
        Get
            If _Parameters Is Nothing Then _Parameters = New CodeParameterList

            Return _Parameters
        End Get
        Set(ByVal value As Global.Milerel.API.Core.ICodeParameterList)
            _Parameters = value
        End Set
    End Property

    Public Overrides Function GetColumnValue(ByVal Row As System.Data.DataRow) As Object
        If Row(_ColumnName) Is DBNull.Value Then
            Return String.Empty
        Else
            Return Row(_ColumnName)
        End If
    End Function

    Public Overrides Function UnicodeQuotedValue(ByVal Value As Object) As String
        'Escape single quote in codes
        If TypeOf Value Is String Then
            Value = Value.ToString.Replace("'", "''")
        End If
        Return String.Format("N'{0}'", Value)
    End Function

    Public Overrides Function QuotedValue(ByVal Value As Object) As String
        If TypeOf Value Is String Then
            Value = Value.ToString.Replace("'", "''")
        End If
        Return String.Format("'{0}'", Value)
    End Function

    Public Overrides Sub SetColumnValue(ByVal Obj As BusinessObject, ByVal Row As System.Data.DataRow, ByVal Value As Object)
        If TypeOf Value Is DBNull OrElse Value Is Nothing OrElse CStr(Value).Length = 0 Then
            Row(_ColumnName) = DBNull.Value
        Else
            Row(_ColumnName) = CStr(Value)
        End If
    End Sub

    Public Overrides Function SQLValue(ByVal Value As Object) As String
        'instances where the value is nothing: 
        ' * Roughly this would only come into play before the object is saved
        If Value Is Nothing Then Return "null"

        'instances where the value is not nothing, but may be DBNull
        ' * Loaded object can come into play here (Delete, update... etc)
        If Value Is DBNull.Value Then Return "null"

        If TypeOf Value Is Guid Then Return CType(Value, Guid).ToString()

        Return CStr(Value)
    End Function

    Public Property LookupName As String

    Public Property LookupType As LookupConfigType

End Class
End Namespace
