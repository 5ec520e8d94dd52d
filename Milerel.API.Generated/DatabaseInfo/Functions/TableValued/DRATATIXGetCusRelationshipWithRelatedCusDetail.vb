Imports System.Data.SqlClient
Imports Milerel.DataAccess
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued
Public Class DRATATIXGetCusRelationshipWithRelatedCusDetail

    Private Const CFunctionName As String = "dbo.DRATATIX_UDF_GET_CusRelationshipWithRelatedCusDetail"
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Fetches the relationships of one customer, given by a master id and a sub id, from a
    ''' table-valued database function. Each returned row is mapped to a
    ''' DRATATIXGetCusRelationshipWithRelatedCusDetailOutput. GetData writes the call as SQL text,
    ''' wraps it in a SimpleRequest inside a RequestSet and runs it through [Global].GetDataSet. It
    ''' passes the rows of the first table, in order, to the private mapper.
    ''' </summary>
    Public Shared Function GetData(context As BusinessContext,
                                    IpMasterCustomerId As String,
                                    IpSubCustomerId As Integer) As List(Of DRATATIXGetCusRelationshipWithRelatedCusDetailOutput)

        _logger.Debug(context, "Executing dbo.DRATATIX_UDF_GET_CusRelationshipWithRelatedCusDetail.GetData")

        Dim ds As DataSet = Nothing

        Dim sb As New Text.StringBuilder
        Dim ReturnList As New List(Of DRATATIXGetCusRelationshipWithRelatedCusDetailOutput)()

        sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sb.AppendLine("(")
        ' Only the master id goes through QuoteString, and the integer sub id is appended as plain
        ' digits. For sub id 0, the argument list reads as the quoted id, a comma and 0.
        sb.Append(TIMSS.Common.Functions.QuoteString(IpMasterCustomerId))
        sb.Append(",")
        sb.Append(IpSubCustomerId)
        sb.AppendLine(")")

        Dim request As New Milerel.DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
        Dim requestset As New Milerel.DataAccess.RequestSet()

        requestset.Add(request)
        ds = [Global].GetDataSet(context, requestset)


        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' The LINQ query is lazy and is evaluated inside AddRange, so a failure in the mapper
            ' surfaces on this line.
            ReturnList.AddRange(From dr As DataRow In ds.Tables(0).Rows
                                Select GetDRATATIXGetCusRelationshipWithRelatedCusDetailOutput(dr))
        End If

        Return ReturnList
    End Function

    Private Shared Function GetDRATATIXGetCusRelationshipWithRelatedCusDetailOutput(dr As DataRow) As DRATATIXGetCusRelationshipWithRelatedCusDetailOutput
        Dim rows As New DRATATIXGetCusRelationshipWithRelatedCusDetailOutput

        rows.RelatedMasterCustomerId = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("RELATED_MASTER_CUSTOMER_ID")))
        ' The related sub id and the relationship id are read as Integer and Long, so the database
        ' values must fall within those ranges.
        rows.RelatedSubCustomerId = CInt(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr.Item("RELATED_SUB_CUSTOMER_ID")))
        rows.CustomerRelationshipId = CLng(Milerel.API.Core.Functions.HandleNull(GetType(Long), dr.Item("CUS_RELATIONSHIP_ID")))
        rows.RelationshipType = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("RELATIONSHIP_TYPE")))
        rows.ReciprocalCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("RECIPROCAL_CODE")))
        rows.RelatedName = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("RELATED_NAME")))
        ' BirthDate is a non-nullable Date, so every row must yield a value that CDate can
        ' convert.
        rows.BirthDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr.Item("BIRTH_DATE")))

        Return rows

    End Function

End Class
End Namespace
