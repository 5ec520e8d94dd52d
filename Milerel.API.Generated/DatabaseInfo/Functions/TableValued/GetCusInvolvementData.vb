' Calls the table-valued database function dbo.udf_GetCusInvolvementData for one customer and
' turns each row it returns into a GetCusInvolvementDataOutput object. GetData builds the SELECT
' text with its four arguments in a fixed order and wraps it in a single request. It runs that
' request through GetDataSet and passes every row of the first result table to
' GetGetCusInvolvementDataOutput, which fills the object column by column. The column names read
' there must match the function's result set, or the DataRow indexer throws.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Text
Imports System.Linq

Namespace DatabaseInfo.Functions.TableValued


    ''' <summary>
    ''' Holds one row of the function's result. Adding a column needs both a property here and a
    ''' matching line in GetGetCusInvolvementDataOutput.
    ''' </summary>
    <Serializable()>
    Public Class GetCusInvolvementDataOutput
        Public Property MasterCustomerId As String
        Public Property SubcustomerId As Integer
        Public Property RecordTypeCode As String
        Public Property OrganizationId As String
        Public Property OrganizationUnitId As String
        Public Property SortOrder As Integer
        Public Property Membership As String
        Public Property StatusDescription As String
        Public Property CycleEndDate As Date
        Public Property GraceDate As Date
        Public Property FulfillStatusCode As String
        Public Property VipCommitteePriority As Long
        Public Property Reference As String
        Public Property AdditionalReference As Integer
        Public Property BeginDate As Date
        Public Property AddedOn As Date
        Public Property ChangedOn As Date
    End Class

    Public Class GetCusInvolvementData

        ''' <summary>
        ''' Serves both as the FROM target in the generated SQL and as the name given to the
        ''' SimpleRequest.
        ''' </summary>
        Private Const CFunctionName As String = "dbo.udf_GetCusInvolvementData"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Returns an empty list, never Nothing, when no dataset, no table or no rows come back.
        ''' Arguments are placed in the SQL in this order: organization, unit, master customer,
        ''' subcustomer.
        ''' </summary>
        Public Shared Function GetData(ByVal context As BusinessContext _
            , ByVal OrganizationId As String _
            , ByVal OrganizationUnitId As String _
            , ByVal MasterCustomerId As String _
            , ByVal SubcustomerId As Integer _
            ) As List(Of GetCusInvolvementDataOutput)

            _logger.Debug(context, "Executing dbo.udf_GetCusInvolvementData.GetData")

            Dim ds As DataSet = Nothing
            Dim sb As New StringBuilder
            Dim rtnList As New List(Of GetCusInvolvementDataOutput)


            ' With OrganizationId "A", unit "B", customer "C" and subcustomer 2, the text becomes
            ' SELECT * FROM dbo.udf_GetCusInvolvementData, then ( and the three strings each
            ' passed through QuoteString, then 2, separated by commas, then ).
            sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
            sb.AppendLine("(")
            sb.Append(TIMSS.Common.Functions.QuoteString(OrganizationId)).Append(",")
            sb.Append(TIMSS.Common.Functions.QuoteString(OrganizationUnitId)).Append(",")
            sb.Append(TIMSS.Common.Functions.QuoteString(MasterCustomerId)).Append(",")
            ' SubcustomerId is an Integer, so it goes in without QuoteString as a bare number.
            sb.Append(SubcustomerId)
            sb.AppendLine(")")


            Dim request As DataAccess.SimpleRequest = New DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
            ' GetDataSet takes a RequestSet, so the single request is wrapped in one; only the
            ' first table of the result is read below.
            Dim requestSet = New DataAccess.RequestSet
            requestSet.Add(request)

            ds = GetDataSet(context, requestSet)

            If ds IsNot Nothing Then

                ' Both checks guard the Tables(0) indexer. With zero rows the AddRange is skipped
                ' and rtnList stays empty.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' Rows is a non-generic collection, so each item is cast to DataRow before
                    ' mapping; the list keeps the order the rows came back in.
                    rtnList.AddRange((From dr In ds.Tables(0).Rows Select CType(dr, DataRow)).Select(Function(dr) GetGetCusInvolvementDataOutput(dr)))
                End If
            End If

            Return rtnList

        End Function

        Private Shared Function GetGetCusInvolvementDataOutput(ByVal dr As DataRow) As GetCusInvolvementDataOutput
            Dim rtn As New GetCusInvolvementDataOutput()

            ' Each column is passed to HandleNull with the property's type before the VB
            ' conversion, so null handling for every field is decided there, not in this method.
            rtn.MasterCustomerId = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("MASTER_CUSTOMER_ID")))
            rtn.SubcustomerId = CInt(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("SUB_CUSTOMER_ID")))
            rtn.RecordTypeCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("RECORD_TYPE_CODE")))
            rtn.OrganizationId = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("ORG_ID")))
            rtn.OrganizationUnitId = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("ORG_UNIT_ID")))
            rtn.SortOrder = CInt(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("SORT_ORDER")))
            rtn.Membership = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("MEMBERSHIP")))
            rtn.StatusDescription = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("STATUS_DESCR")))
            rtn.CycleEndDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("CYCLE_END_DATE")))
            rtn.GraceDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("GRACE_DATE")))
            rtn.FulfillStatusCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("FULFILL_STATUS_CODE")))
            ' VIP_COMMITTEE_PRIORITY is read as Long, unlike the Integer columns such as
            ' SORT_ORDER.
            rtn.VipCommitteePriority = CLng(Milerel.API.Core.Functions.HandleNull(GetType(Long), dr("VIP_COMMITTEE_PRIORITY")))
            rtn.Reference = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("REFERENCE")))
            rtn.AdditionalReference = CInt(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("ADDITIONAL_REFERENCE")))
            rtn.BeginDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("BEGIN_DATE")))
            ' ADDDATE and MODDATE feed AddedOn and ChangedOn; here the property names do not
            ' follow the column names.
            rtn.AddedOn = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("ADDDATE")))
            rtn.ChangedOn = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("MODDATE")))


            Return rtn

        End Function

    End Class
End Namespace
