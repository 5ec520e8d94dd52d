' Runs the table-valued SQL function dbo.DRATATIX_UDF_GET_MbrPckDuesProducts with four string
' arguments and turns each returned row into an output object. GetData builds the SELECT text with
' each argument inlined through QuoteString and sends it as the only request in a RequestSet
' through [Global].GetDataSet. It then passes each row of the first table to the private mapper.
' Only the shared logger is kept between calls.
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued

    Public Class DRATATIXGetMbrPckDuesProducts

        Private Const CFunctionName = "dbo.DRATATIX_UDF_GET_MbrPckDuesProducts"

        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Shared Function GetData(context As Milerel.API.Core.BusinessContext, IpOrganizationId As String, IpOrganizationUnitId As String, IpBranchCode As String, IpSubsystem As String) As List(Of DRATATIXGetMbrPckDuesProductsOutput)

            _logger.Debug(context, "Executing dbo.DRATATIX_UDF_GET_MbrPckDuesProducts.GetData")

            Dim ds As DataSet = Nothing
            Dim sb As New System.Text.StringBuilder
            Dim results = New List(Of DRATATIXGetMbrPckDuesProductsOutput)

            ' The arguments are written into the SQL text itself, so their order must match the
            ' SQL function's parameter order.
            sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
            sb.AppendLine("(")
            sb.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationId))
            sb.Append(",")
            sb.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationUnitId))
            sb.Append(",")
            sb.Append(TIMSS.Common.Functions.QuoteString(IpBranchCode))
            sb.Append(",")
            sb.Append(TIMSS.Common.Functions.QuoteString(IpSubsystem))
            sb.AppendLine(")")

            Dim sr As New Milerel.DataAccess.SimpleRequest(CFunctionName, sb.ToString, Nothing)
            Dim rs As New Milerel.DataAccess.RequestSet
            rs.Add(sr)

            ds = [Global].GetDataSet(context, rs)
            ' A null dataset, no tables or zero rows all return an empty list, not Nothing.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                results.AddRange(From dr As DataRow In ds.Tables(0).Rows Select GetDRATATIXGetMbrPckDuesProductsOutput(dr))
            End If
            Return results

        End Function

        Private Shared Function GetDRATATIXGetMbrPckDuesProductsOutput(dr As DataRow) As DRATATIXGetMbrPckDuesProductsOutput

            Dim foo As New DRATATIXGetMbrPckDuesProductsOutput

            ' HandleNull converts database nulls for the given type before the cast, and each
            ' column name must exist in the result or the row indexer throws.
            foo.ProductId = CType(Milerel.API.Core.Functions.HandleNull(GetType(Int64), dr("PRODUCT_ID")), Int64)
            foo.ShortName = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("SHORT_NAME")), String)
            foo.ProductTypeCode = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("PRODUCT_TYPE_CODE")), String)

            Return foo

        End Function

    End Class

End Namespace
