' Reads which profile sections exist for one customer, given by a master id and a sub id, from a
' table-valued database function. It returns one DRATATIXGetCustomerProfileCompletionInfoOutput
' per result row. GetData turns the arguments into SQL text and places it in one SimpleRequest
' inside a RequestSet. It calls [Global].GetDataSet and maps the first table row by row.
Imports System.Data.SqlClient
Imports Milerel.DataAccess
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued
Public Class DRATATIXGetCustomerProfileCompletionInfo

    Private Const CFunctionName As String = "dbo.DRATATIX_UDF_GET_CUSTOMER_PROFILE_COMPLETION_INFO"
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Shared Function GetData(context As BusinessContext,
                                    MasterCustomerId As String,
                                    SubCustomerId As Integer) As List(Of DRATATIXGetCustomerProfileCompletionInfoOutput)

        _logger.Debug(context, "Executing dbo.DRATATIX_UDF_GET_CUSTOMER_PROFILE_COMPLETION_INFO.GetData")

        Dim ds As DataSet = Nothing

        Dim sb As New Text.StringBuilder
        Dim ReturnList As New List(Of DRATATIXGetCustomerProfileCompletionInfoOutput)()

        ' Each AppendLine ends with a line break, so the query's three lines hold the function
        ' name, the opening parenthesis, and the argument list with its closing parenthesis.
        sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sb.AppendLine("(")
        sb.Append(TIMSS.Common.Functions.QuoteString(MasterCustomerId))
        sb.Append(",")
        sb.Append(SubCustomerId)
        sb.AppendLine(")")

        Dim request As New Milerel.DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
        Dim requestset As New Milerel.DataAccess.RequestSet()

        requestset.Add(request)
        ds = [Global].GetDataSet(context, requestset)


        ' When the query returns nothing, the result is an empty list rather than Nothing. A
        ' caller that wants a single set of flags must pick it from the list itself.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ReturnList.AddRange(From dr As DataRow In ds.Tables(0).Rows
                                Select GetDRATATIXGetCustomerProfileCompletionInfoOutput(dr))
        End If

        Return ReturnList
    End Function

    Private Shared Function GetDRATATIXGetCustomerProfileCompletionInfoOutput(dr As DataRow) As DRATATIXGetCustomerProfileCompletionInfoOutput
        Dim rows As New DRATATIXGetCustomerProfileCompletionInfoOutput

        ' All six columns are read the same way and converted with CBool, so every flag column in
        ' the result must hold a value that converts to Boolean.
        rows.DemographicExistFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("DEMOGRAPHIC_EXIST_FLAG")))
        rows.NameExistFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("NAME_EXIST_FLAG")))
        rows.AddressExistFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("ADDRESS_EXIST_FLAG")))
        rows.ContactExistFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("CONTACT_EXIST_FLAG")))
        rows.EmergencyContactExistFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("EMERGENCY_CONTACT_EXIST_FLAG")))
        rows.RelationshipExistFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("RELATIONSHIP_EXIST_FLAG")))

        Return rows

    End Function

End Class
End Namespace
