Imports System.Text

Namespace DataAccess
  ''' <summary>
  ''' Builds a row-count query that checks whether the rows an UpdateRequest targets still carry its
  ''' CONCURRENCY_ID value.
  ''' </summary>
  <Serializable()> _
  Public Class VersionCheckRequest
    Inherits BaseRequest

    Private _UpdateRequest As UpdateRequest
    Public Sub New(Optional ByVal metadataTableName As String = Nothing)
      MyBase.New(metadataTableName)
    End Sub

    Public Sub New(ByVal UpdateRequest As UpdateRequest, Optional ByVal metadataTableName As String = Nothing)
      MyBase.New(metadataTableName)
      _UpdateRequest = UpdateRequest
    End Sub

    ''' <summary>
    ''' Returns -1 when there is no update request or when its CONCURRENCY_ID value is missing,
    ''' empty or not numeric. SQL treats any negative value as nothing to check and returns "".
    ''' </summary>
    Public ReadOnly Property ConcurrencyId() As Int64
      Get
        If _UpdateRequest Is Nothing Then
          Return -1
        End If
        Dim sTemp As String = _UpdateRequest.ColumnValue("CONCURRENCY_ID")
        If sTemp = "" Then
          Return -1
        End If
        If TIMSS.Common.Functions.IsNumeric(sTemp) Then
          Return CLng(sTemp)
        Else
          Return -1
        End If
      End Get
    End Property

    Public Overrides ReadOnly Property SQL() As String
      Get
        Dim sb As New StringBuilder
        If _UpdateRequest Is Nothing OrElse ConcurrencyId < 0 Then
          Return ""
        End If
        sb.Append("select count(*) ")
        sb.Append("from " & _UpdateRequest.TableName)
        ' The update's where clause ends each condition with a line break, so the concurrency test
        ' is added as one more AND line. For example, ID=7 with CONCURRENCY_ID 3 gives "select
        ' count(*) from ORDERS where ID=7" and then " and concurrency_id =3".
        Dim sConditions As String = _UpdateRequest.WhereClause
        If sConditions = "" Then
          sb.Append(" where concurrency_id = ")
          sb.Append(ConcurrencyId)
        Else
          sb.Append(sConditions)
          sb.Append(" and concurrency_id =")
          sb.Append(ConcurrencyId)
        End If
        Return sb.ToString
      End Get
    End Property


  End Class
End Namespace
