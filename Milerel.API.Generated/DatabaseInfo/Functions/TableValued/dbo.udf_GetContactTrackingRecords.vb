' Runs the database table-valued function dbo.udf_GetContactTrackingRecords and maps each returned
' row to a GetContactTrackingRecordsOutput. GetData writes a SELECT with thirteen positional
' arguments, mixing quoted strings, unquoted integers and formatted dates. It sends the SQL as a
' single SimpleRequest through GetDataSet, then converts each row of the first result table with
' GetGetContactTrackingRecordsOutput. The function name and the logger are the only shared state.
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
''' Holds one result row with fifteen properties. ActivityDocumentExists and Cnt are Integers filled
''' by CInt, and the three dates are non-nullable Date values.
''' </summary>
<Serializable()> _
Public Class GetContactTrackingRecordsOutput

    Public Property ParentActivityId As Long

    Public Property CustomerActivityId As Long

    Public Property ActivityDate As Date

    Public Property ActivityText As String

    Public Property ResolvedFlag As Boolean

    Public Property ResolvedDate As Date

    Public Property FollowupDate As Date

    Public Property CallTypeCode As String

    Public Property CallTopicCode As String

    Public Property CallTopicSubcode As String

    Public Property StaffUserId As String

    Public Property Cnt As Integer

    Public Property PersonContacted As String

    Public Property CustomerClassCode As String

    Public Property ActivityDocumentExists As Integer

End Class

Public Class GetContactTrackingRecords

    ''' <summary>
    ''' Serves both as the FROM target in the SQL and as the request name.
    ''' </summary>
    Private Const CFunctionName As String = "dbo.udf_GetContactTrackingRecords"
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
 
    ''' <summary>
    ''' Includeresolved, Staffassigned and Onlyoverdue are plain strings and reach the function
    ''' quoted exactly as given, so any flag convention is up to the caller and the function.
    ''' Begindate and Enddate are non-nullable, so an unset Date still sends its default value.
    ''' </summary>
    Public Shared Function GetData(context As API.Core.BusinessContext,  _
                               Userid As String, _
                               Orgid As String, _
                               Orgunitid As String, _
                               Mastercustomerid As String, _
                               Subcustomerid As Integer, _
                               Offset As Integer, _
                               Numofrows As Integer, _
                               Includeresolved As String, _
                               Staffassigned As String, _
                               Calltopiccode As String, _
                               Begindate As Date, _
                               Enddate As Date, _
                               Onlyoverdue As String _
                               ) As List(Of GetContactTrackingRecordsOutput)

        _logger.Debug(context, "Executing dbo.udf_GetContactTrackingRecords.GetData")
        
        Dim ds As DataSet = Nothing
            
        Dim sbSQL As New System.Text.StringBuilder
        Dim ReturnValues As New List(Of GetContactTrackingRecordsOutput)
        ' Argument order must match the function's parameter list; the thirteen values are written
        ' in the same order as the method's parameters.
        sbSQL.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sbSQL.AppendLine("(")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Userid))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Orgid))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Orgunitid))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Mastercustomerid))
        sbSQL.Append(",")
        ' Subcustomerid, Offset and Numofrows are Integers appended unquoted as numeric literals;
        ' for example, 0, 20 and 10 give the text 0,20,10 in the argument list.
        sbSQL.Append(Subcustomerid)
        sbSQL.Append(",")
        sbSQL.Append(Offset)
        sbSQL.Append(",")
        sbSQL.Append(Numofrows)
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Includeresolved))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Staffassigned))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Calltopiccode))
        sbSQL.Append(",")
        ' Each date is first turned into text by InvariantDateFormat and then quoted like the
        ' string arguments, so the function receives both bounds as quoted text.
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(Begindate)))
        sbSQL.Append(",")
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(Enddate)))
        sbSQL.Append(",")
        ' Last argument; the closing parenthesis after it ends the function call.
        sbSQL.Append(TIMSS.Common.Functions.QuoteString(Onlyoverdue))
        sbSQL.AppendLine(")")

        Dim sr As SimpleRequest = New SimpleRequest(CFunctionName, sbSQL.ToString, Nothing)
        Dim rs As RequestSet = New RequestSet
        rs.Add(sr)

        ds = GetDataSet( context,rs)

        ' With no result, no tables or no rows, the method returns the empty list rather than
        ' Nothing.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Each non-generic row item is cast to DataRow and mapped in the order the function
            ' returned it.
            ReturnValues.AddRange((From dr In ds.Tables(0).Rows Select CType(dr, DataRow)).Select(Function(dr) GetGetContactTrackingRecordsOutput(dr)))
        End If

        Return ReturnValues

    End Function
 
    ''' <summary>
    ''' Columns are read by name, so a column renamed or dropped in the function makes the DataRow
    ''' indexer throw here. Some names differ from the properties, for example CUS_ACTIVITY_ID feeds
    ''' CustomerActivityId and ACTIVITY_DOC_EXISTS feeds ActivityDocumentExists. Every value passes
    ''' through HandleNull with its target type before the VB conversion, so null handling for the
    ''' Long, Date, Boolean and Integer fields is decided there.
    ''' </summary>
    Private Shared Function GetGetContactTrackingRecordsOutput(dr As DataRow) As GetContactTrackingRecordsOutput
        Dim o As New GetContactTrackingRecordsOutput
        o.ParentActivityId = CLng(Milerel.API.Core.Functions.HandleNull(GetType(Long), dr("PARENT_ACTIVITY_ID")))
        o.CustomerActivityId = CLng(Milerel.API.Core.Functions.HandleNull(GetType(Long), dr("CUS_ACTIVITY_ID")))
        o.ActivityDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("ACTIVITY_DATE")))
        o.ActivityText = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("ACTIVITY_TEXT")))
        o.ResolvedFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr("RESOLVED_FLAG")))
        o.ResolvedDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("RESOLVED_DATE")))
        o.FollowupDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr("FOLLOWUP_DATE")))
        o.CallTypeCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("CALL_TYPE_CODE")))
        o.CallTopicCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("CALL_TOPIC_CODE")))
        o.CallTopicSubcode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("CALL_TOPIC_SUBCODE")))
        o.StaffUserId = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("STAFF_USER_ID")))
        o.Cnt = CInt(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("CNT")))
        o.PersonContacted = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("PERSON_CONTACTED")))
        o.CustomerClassCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("CUSTOMER_CLASS_CODE")))
        o.ActivityDocumentExists = CInt(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("ACTIVITY_DOC_EXISTS")))
        Return o
    End Function

End Class

End Namespace
