' Counts the rows a SelectRequest would return, reusing its from and where clauses under select
' count(*). The request is named ROWCOUNT_ plus the select's name, for example ROWCOUNT_Orders, so
' a name-keyed RequestSet can hold both.
Namespace DataAccess
<Serializable()> _
Public Class RowCountRequest
    Inherits BaseRequest

#Region "Properties"
    Private _WarningLimit As Integer
    Private _ErrorLimit As Integer

    ''' <summary>
    ''' WarningLimit and ErrorLimit are only stored here; building SQL does not read them.
    ''' </summary>
    Public Property WarningLimit() As Integer
        Get
            Return _WarningLimit
        End Get
        Set(ByVal value As Integer)
            _WarningLimit = value
        End Set
    End Property

    Public Property ErrorLimit() As Integer
        Get
            Return _ErrorLimit
        End Get
        Set(ByVal value As Integer)
            _ErrorLimit = value
        End Set
    End Property
#End Region

    Private _SelectRequest As SelectRequest

#Region "Methods"
    Public Sub New(Optional metadataTableName As String = Nothing)
        MyBase.new(metadataTableName)
    End Sub

    Public Sub New(ByVal SelectRequest As SelectRequest, Optional metadataTableName As String = Nothing)
        MyBase.new(metadataTableName)
        _SelectRequest = SelectRequest
        _Name = "ROWCOUNT_" & _SelectRequest.Name
    End Sub

    Public Overrides ReadOnly Property SQL() As String
        Get
            'validate
            If (_SelectRequest Is Nothing) Then
                Return ""
            End If

            Dim SQLString As New System.Text.StringBuilder

            SQLString.Append("select count(*) as 'Count' ")
            SQLString.Append(_SelectRequest.FromClause)
            SQLString.Append(_SelectRequest.WhereClause)
            Return SQLString.ToString

        End Get
    End Property
#End Region
End Class
End Namespace
