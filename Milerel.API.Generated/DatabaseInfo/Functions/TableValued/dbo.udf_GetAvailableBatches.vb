' Runs the database table-valued function dbo.udf_GetAvailableBatches and turns each row it
' returns into a GetAvailableBatchesOutput. GetData writes a SELECT over the function with five
' positional arguments. It wraps that SQL in a one-item RequestSet, runs it through GetDataSet,
' and hands each row of the first result table to GetGetAvailableBatchesOutput. The only state the
' two classes share is the constant function name and the class-level logger.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports TIMSS.Common
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.DataAccess
Imports Milerel.Logging
Imports TIMSS.Interfaces
Imports System.Text

Namespace DatabaseInfo.Functions.TableValued

''' <summary>
''' Holds one result row; GetGetAvailableBatchesOutput fills it by column name, so the order of
''' these properties has no effect on the mapping.
''' </summary>
<Serializable()> _
Public Class GetAvailableBatchesOutput

    Public Property Batch As String

    Public Property BatchTypeCode As String

    Public Property BatchDescription As String

    Public Property EditingUserGroup As String

    Public Property BatchStatusCode As String

    Public Property BatchDate As Date

    Public Property PostDate As Date

    Public Property CCSettledFlag As Boolean

    Public Property PointOfSaleFlag As Boolean

    Public Property MakeBatchAvailable As Boolean

    Public Property EditBatch As Boolean

    Public Property PostBatch As Boolean

    Public Property CurrentEditingOperator As String

    Public Property ErrorMsg As String

End Class

Public Class GetAvailableBatches

    ''' <summary>
    ''' Serves both as the FROM target in the SQL text and as the request name, so changing it
    ''' changes both.
    ''' </summary>
    Private Const CFunctionName As String = "dbo.udf_GetAvailableBatches"
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
 
    Public Shared Function GetData(context As API.Core.BusinessContext,  _
                               IpOrganizationId As String, _
                               IpOrganizationUnitId As String, _
                               IpEditingOperator As String, _
                               IpQueryType As String, _
                               IpIncludeUserGroupBatches As Boolean _
                               ) As List(Of GetAvailableBatchesOutput)

        _logger.Debug(context, "Executing dbo.udf_GetAvailableBatches.GetData")
        
        Dim ds As DataSet = Nothing
            
        Dim sbSQL As New System.Text.StringBuilder
        Dim ReturnValues As New List(Of GetAvailableBatchesOutput)
        ' Arguments go in the function's positional parameter order, so reordering the Append
        ' calls below would send values to the wrong parameters; the AppendLine breaks only affect
        ' layout.
        sbSQL.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sbSQL.AppendLine("(")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationId))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationUnitId))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpEditingOperator))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(IpQueryType))
        sbSQL.Append(",")
        ' CStr on a Boolean gives the text True or False, which is then quoted like the string
        ' arguments, so the function receives the flag as text.
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(CStr(IpIncludeUserGroupBatches)))
        sbSQL.AppendLine(")")

        ' The request carries the function name and the finished SQL; it is placed in a RequestSet
        ' with a single entry because GetDataSet takes a set.
        Dim sr As SimpleRequest = New SimpleRequest(CFunctionName, sbSQL.ToString, Nothing)
        Dim rs As RequestSet = New RequestSet
        rs.Add(sr)

        ds = GetDataSet( context,rs)

        ' A Nothing result, a result with no tables and an empty first table all leave
        ' ReturnValues empty, so callers get an empty list and never Nothing; only the first table
        ' is read.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Rows is a non-generic collection, so each item is cast to DataRow before mapping;
            ' the list keeps the order in which the function returned the rows.
            ReturnValues.AddRange((From dr In ds.Tables(0).Rows Select CType(dr, DataRow)).Select(Function(dr) GetGetAvailableBatchesOutput(dr)))
        End If

        Return ReturnValues

    End Function
 
    ''' <summary>
    ''' Columns are read by name, so a column missing from the function's result makes the DataRow
    ''' indexer throw. Each value passes through HandleNull with its target type before CStr, CDate
    ''' or CBool, so what a null column becomes is decided there. Some column names differ from the
    ''' property names, for example POS_FLAG feeds PointOfSaleFlag.
    ''' </summary>
    Private Shared Function GetGetAvailableBatchesOutput(dr As DataRow) As GetAvailableBatchesOutput
        Dim o As New GetAvailableBatchesOutput
        o.Batch = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("BATCH")))
        o.BatchTypeCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("BATCH_TYPE_CODE")))
        o.BatchDescription = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("BATCH_DESCRIPTION")))
        o.EditingUserGroup = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("EDITING_USER_GROUP")))
        o.BatchStatusCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("BATCH_STATUS_CODE")))
        o.BatchDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("BATCH_DATE")))
        o.PostDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("POST_DATE")))
        o.CCSettledFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr("CC_SETTLED_FLAG")))
        o.PointOfSaleFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr("POS_FLAG")))
        o.MakeBatchAvailable = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr("MAKE_BATCH_AVAILABLE")))
        o.EditBatch = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr("EDIT_BATCH")))
        o.PostBatch = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr("POST_BATCH")))
        o.CurrentEditingOperator = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("CURRENT_EDITING_OPERATOR")))
        o.ErrorMsg = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("ERROR_MSG")))
        Return o
    End Function

End Class

End Namespace
