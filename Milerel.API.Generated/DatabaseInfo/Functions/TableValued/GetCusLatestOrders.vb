' Runs the table-valued database function dbo.udf_GetCusLatestOrders for one customer and returns
' its rows as GetCusLatestOrdersOutput objects. GetData writes the call as SELECT text with
' organization, unit, master customer and subcustomer in that order. It sends that text as the
' only request of a RequestSet to GetDataSet. Each row of the first returned table goes to
' GetGetCusLatestOrdersOutput, which reads the columns by name into properties.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Text
Imports System.Linq

Namespace DatabaseInfo.Functions.TableValued


    ''' <summary>
    ''' Holds one order line from the function's result. Any new column needs a property here and a
    ''' mapping line in GetGetCusLatestOrdersOutput.
    ''' </summary>
    <Serializable()>
    Public Class GetCusLatestOrdersOutput
        Public Property OrderNumber As String
        Public Property OrderDate As Date
        Public Property Type As String
        Public Property OrderNoLineNumber As String
        Public Property Description As String
        Public Property OrderLineNumber As Decimal
        Public Property Subsystem As String
        Public Property BeginDate As Date
        Public Property EndDate As Date
        Public Property ProductId As Long
        Public Property Amount As Decimal
        Public Property CurrencyCode As String
        Public Property LineStatusCode As String
        Public Property FulfillStatusCode As String
        Public Property ProductTypeCode As String
        Public Property Rowid As Integer
    End Class

    Public Class GetCusLatestOrders

        ''' <summary>
        ''' Used as the FROM target of the SQL and as the name of the request sent to GetDataSet.
        ''' </summary>
        Private Const CFunctionName As String = "dbo.udf_GetCusLatestOrders"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The result is never Nothing. A missing dataset, an absent table or an empty table all
        ''' yield an empty list.
        ''' </summary>
        Public Shared Function GetData(ByVal context As BusinessContext _
            , ByVal OrganizationId As String _
            , ByVal OrganizationUnitId As String _
            , ByVal MasterCustomerId As String _
            , ByVal SubCustomerId As Integer _
            ) As List(Of GetCusLatestOrdersOutput)

            _logger.Debug(context, "Executing dbo.udf_GetCusLatestOrders.GetData")

            Dim ds As DataSet = Nothing
            Dim sb As New StringBuilder
            Dim rtnList As New List(Of GetCusLatestOrdersOutput)


            ' For OrganizationId "A", unit "B", customer "C" and SubCustomerId 7, this produces
            ' SELECT * FROM dbo.udf_GetCusLatestOrders, followed by the three QuoteString results
            ' and 7 in parentheses, separated by commas.
            sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
            sb.AppendLine("(")
            sb.Append(TIMSS.Common.Functions.QuoteString(OrganizationId)).Append(",")
            sb.Append(TIMSS.Common.Functions.QuoteString(OrganizationUnitId)).Append(",")
            sb.Append(TIMSS.Common.Functions.QuoteString(MasterCustomerId)).Append(",")
            ' The Integer argument is appended as a bare number, with no quoting.
            sb.Append(SubCustomerId)
            sb.AppendLine(")")


            Dim request As DataAccess.SimpleRequest = New DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
            Dim requestSet = New DataAccess.RequestSet
            requestSet.Add(request)

            ds = GetDataSet(context, requestSet)

            If ds IsNot Nothing Then

                ' Tables(0) is only touched once at least one table exists; zero rows leave
                ' rtnList empty.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' Items of the non-generic Rows collection are cast to DataRow and mapped in
                    ' the order the database returned them.
                    rtnList.AddRange((From dr In ds.Tables(0).Rows Select CType(dr, DataRow)).Select(Function(dr) GetGetCusLatestOrdersOutput(dr)))
                End If
            End If

            Return rtnList

        End Function

        Private Shared Function GetGetCusLatestOrdersOutput(ByVal dr As DataRow) As GetCusLatestOrdersOutput
            Dim rtn As New GetCusLatestOrdersOutput()

            ' Each column goes through HandleNull with the property's type before CStr, CDate,
            ' CDec, CLng or CInt converts it. Null treatment therefore lives in HandleNull.
            rtn.OrderNumber = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("ORDER_NO")))
            rtn.OrderDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("ORDER_DATE")))
            rtn.Type = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("TYPE")))
            rtn.OrderNoLineNumber = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("ORDER_NO_LINE_NO")))
            rtn.Description = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("DESCRIPTION")))
            ' ORDER_LINE_NO is read as Decimal, while ORDER_NO_LINE_NO above is kept as a String.
            rtn.OrderLineNumber = CDec(Milerel.API.Core.Functions.HandleNull(GetType(Decimal), dr("ORDER_LINE_NO")))
            rtn.Subsystem = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("SUBSYSTEM")))
            rtn.BeginDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("BEGIN_DATE")))
            rtn.EndDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("END_DATE")))
            ' PRODUCT_ID is read as Long.
            rtn.ProductId = CLng(Milerel.API.Core.Functions.HandleNull(GetType(Long), dr("PRODUCT_ID")))
            rtn.Amount = CDec(Milerel.API.Core.Functions.HandleNull(GetType(Decimal), dr("AMOUNT")))
            rtn.CurrencyCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("CURRENCY_CODE")))
            rtn.LineStatusCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("LINE_STATUS_CODE")))
            rtn.FulfillStatusCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("FULFILL_STATUS_CODE")))
            rtn.ProductTypeCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("PRODUCT_TYPE_CODE")))
            ' ROWID is converted with CInt into the Integer property Rowid.
            rtn.Rowid = CInt(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("ROWID")))


            Return rtn

        End Function

    End Class
End Namespace
