Imports System
Imports System.IO
Imports System.Web
Imports System.Net
Imports System.Text
Imports System.Windows.Forms

Imports System.Collections.Specialized
Imports Milerel.CacheStore.Proxy
Imports Milerel.ThirdPartyInterfaces
Imports System.Xml.Serialization


Imports TIMSS.Server.Reporting
Imports TIMSS.Applications

Imports TIMSS.Common
Imports TIMSS.Common.Utilities
Imports TIMSS.Common.Encryption
Imports Milerel.API

Imports TIMSS.Server.Reporting.Messages
Imports TIMSS.Server.TRAPI
Imports System.Workflow.ComponentModel
Imports TIMSS.Server.Messages

Namespace ThirdPartyInterfaces
Partial Public Class BusinessObjectsInterface

#Region " Constants "

    ''' <summary>
    ''' Status strings from the report server are compared against this value after ToUpper, so
    ''' "success", "Success" and "SUCCESS" all match. Most wrappers below also treat an empty status
    ''' as success and hand back exactly this constant instead of the raw server text.
    ''' </summary>
    Private Const STR_SUCCESS As String = "SUCCESS"

    ''' <summary>
    ''' Preview file type that is shown through a server URL and token rather than a local temp
    ''' file; FileType is upper-cased before the comparison, so "rpt" takes the same path.
    ''' </summary>
    Private Const RPT_TYPE As String = "RPT"
    ''' <summary>
    ''' A LOG preview is saved to the temp folder with the extension "lg" instead of its own type
    ''' name, and the save dialog later checks for both spellings.
    ''' </summary>
    Private Const LOG_FILE_TYPE As String = "LOG"
    ''' <summary>
    ''' Text and CSV types only choose the save dialog's title and preselected filter entry; their
    ''' temp file is named with the type as passed in.
    ''' </summary>
    Private Const TEXT_FILE_TYPE As String = "TXT"
    Private Const CSV_FILE_TYPE As String = "CSV"

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Loads the "TR" parameter table and returns one of two configured URLs. "proxy" is matched
    ''' case-insensitively; any other value, including an empty string, gives the user-session URL.
    ''' A key missing from the table yields Nothing, and a Nothing SessionType throws on ToLower
    ''' because there is no Try here.
    ''' </summary>
    Public Shared Function GetReleaseSessionURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal SessionType As String) As String

        Dim BOParms As Hashtable = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")

        If SessionType.ToLower = "proxy" Then
            Return BOParms.Item("RELEASEPROXYSESSIONURL")
        Else
            Return BOParms.Item("RELEASEUSERSESSIONURL")
        End If

    End Function

    ''' <summary>
    ''' Sends a synchronous online-report request and returns its URL, with the server status in the
    ''' ByRef Status. Any exception is turned into an empty URL with the exception message in
    ''' Status; GenerateCRReport relies on that pair (empty URL plus a non-success status) to raise
    ''' the error.
    ''' </summary>
    Public Shared Function OnlineReportGenerateURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByVal ReportParameters As NameValueCollection, ByRef Status As String) As String

        Dim oOnLineReportRequest As OnlineReportRequest = New OnlineReportRequest()

        Try

            oOnLineReportRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            oOnLineReportRequest.ReportName = ReportName
            oOnLineReportRequest.ReportParams = ReportParameters

            ' The current delivery strategy must implement the synchronous processor interface; if
            ' it does not, the cast throws, and the Catch below reports the message through
            ' Status. Every request in this class is sent the same way.
            Dim oResponse As OnlineReportResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oOnLineReportRequest), OnlineReportResponse)
            Status = oResponse.Status

            Return oResponse.ReportURL

        Catch ex As Exception
            Status = ex.Message
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' Fetches the report bytes from the server and writes them to ReportSavePath, then returns the
    ''' server status. The file is written whatever that status says; on any exception, including a
    ''' missing FileContent or a bad path, status gets the message and the result is Nothing rather
    ''' than an empty string.
    ''' </summary>
    Public Shared Function DownloadReport(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByVal ReportParameters As NameValueCollection, ByVal ReportSavePath As String, ByRef status As String) As String

        Dim oDwnldRptRequest As DownloadReportRequest = New DownloadReportRequest()

        Try

            oDwnldRptRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            oDwnldRptRequest.ReportName = ReportName
            oDwnldRptRequest.ReportParams = ReportParameters

            Dim oResponse As DownloadReportResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oDwnldRptRequest), DownloadReportResponse)
            status = oResponse.Status

            ' WriteAllBytes creates the file or overwrites an existing one at that path.
            System.IO.File.WriteAllBytes(ReportSavePath, oResponse.FileContent)
            Return status

        Catch ex As Exception
            status = ex.Message
            Return Nothing
        End Try


    End Function

    'GenerateWebiReportHTML
    ' this function will generate the HTML string which will have the content of webi report to be viewed on website
    Public Shared Function GenerateWebiReportHTML(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByVal ReportParameters As System.Collections.Specialized.NameValueCollection, ByRef status As String, _
                                          Optional ByVal MilerelUserId As String = "", Optional ByVal MilerelUserPassword As String = "") As String
        ' The optional credentials default to empty strings and are copied onto the request
        ' unchanged. On failure this returns Nothing, while the URL-returning wrappers return an
        ' empty string, so callers must check both.
        Dim oGenWebiReportHTMLRequest As GenerateWebiReportHTMLRequest = New GenerateWebiReportHTMLRequest()

        Try


            oGenWebiReportHTMLRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            oGenWebiReportHTMLRequest.ReportName = ReportName
            oGenWebiReportHTMLRequest.ReportParams = ReportParameters
            oGenWebiReportHTMLRequest.MilerelUserId = MilerelUserId
            oGenWebiReportHTMLRequest.MilerelUserPassword = MilerelUserPassword

            Dim oResponse As GenerateWebiReportHTMLResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGenWebiReportHTMLRequest), GenerateWebiReportHTMLResponse)
            status = oResponse.Status

            Return oResponse.ReportHTML

        Catch ex As Exception
            status = ex.Message
            Return Nothing
        End Try
    End Function
    
    ''' <summary>
    ''' There is no Try here, so a failure while loading the parameters or sending the request
    ''' reaches the caller as an exception. The server status is returned as is, without mapping an
    ''' empty status to success.
    ''' </summary>
    Public Shared Function LogoffBOE(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal Token As String) As String

        Dim oLogoffBOERequest As LogoffBOERequest = New LogoffBOERequest

        oLogoffBOERequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oLogoffBOERequest.Token = Token

        Dim oLogoffBOEResponse As LogoffBOEResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oLogoffBOERequest), LogoffBOEResponse)
        Return oLogoffBOEResponse.Status

    End Function

    ' This function is used to get list of Folder and WEBI Report
    Public Shared Function GetAllFolderandWEBIList(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal FolderName As String, ByVal FolderId As String, ByRef Status As String) As DataSet

        ' Returns the folder-and-report DataSet the server sent back, with its status in Status;
        ' on an exception the result is Nothing and Status holds the message.
        Dim oGetAllFolderandWEBIListRequest As GetAllFolderandWEBIListRequest = New GetAllFolderandWEBIListRequest()

        Try

            oGetAllFolderandWEBIListRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            oGetAllFolderandWEBIListRequest.FolderId = FolderId
            oGetAllFolderandWEBIListRequest.FolderName = FolderName

            Dim oResponse As GetAllFolderandWEBIListResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGetAllFolderandWEBIListRequest), GetAllFolderandWEBIListResponse)
            Status = oResponse.Status

            Return oResponse.WebiDataSet

        Catch ex As Exception
            Status = ex.Message
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Looks a report up by id and name; ReportParams and the credential fields are left at the
    ''' request's defaults. Returns an empty string with the exception message in Status on failure.
    ''' </summary>
    Public Shared Function GenerateWebiReportURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByVal ReportId As String, ByRef Status As String) As String
        Dim oGenerateWebiReportURLRequest As GenerateWebiReportURLRequest = New GenerateWebiReportURLRequest()

        Try

            oGenerateWebiReportURLRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            oGenerateWebiReportURLRequest.ReportId = ReportId
            oGenerateWebiReportURLRequest.ReportName = ReportName

            Dim oResponse As GenerateWebiReportURLResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGenerateWebiReportURLRequest), GenerateWebiReportURLResponse)
            Status = oResponse.Status

            Return oResponse.ReportURL

        Catch ex As Exception
            Status = ex.Message
            Return ""
        End Try
    End Function

    Public Shared Function GenerateWebiReportURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByVal ReportParameters As System.Collections.Specialized.NameValueCollection, ByRef Status As String, _
                                          Optional ByVal MilerelUserId As String = "", Optional ByVal MilerelUserPassword As String = "") As String

        ' Uses the same request type as the id-based overload, but here ReportId is left unset and
        ' the parameters and optional credentials are filled in instead.
        Dim oGenerateWebiReportURLRequest As GenerateWebiReportURLRequest = New GenerateWebiReportURLRequest()

        Try


            oGenerateWebiReportURLRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            oGenerateWebiReportURLRequest.ReportName = ReportName
            oGenerateWebiReportURLRequest.ReportParams = ReportParameters
            oGenerateWebiReportURLRequest.MilerelUserId = MilerelUserId
            oGenerateWebiReportURLRequest.MilerelUserPassword = MilerelUserPassword
          
            Dim oResponse As GenerateWebiReportURLResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGenerateWebiReportURLRequest), GenerateWebiReportURLResponse)
            Status = oResponse.Status
            Return oResponse.ReportURL

        Catch ex As Exception
            Status = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Besides the URL, this copies the report kind and last run time from the response into the
    ''' ByRef arguments. GetCustomerProfileURL reads the kind to decide whether to add extra
    ''' parameters. On an exception only Status is changed, so ReportKind and LastRundateTime keep
    ''' whatever the caller passed in.
    ''' </summary>
    Public Shared Function GenerateReportURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportNameWithPath As String, ByVal ReportInstance As Boolean, ByRef Status As String, ByRef ReportKind As String, ByRef LastRundateTime As String) As String

        Dim omGenerateBOreportRequest As GenerateReportURLRequest = New GenerateReportURLRequest()

        Try
            omGenerateBOreportRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            omGenerateBOreportRequest.ReportNameWithPath = ReportNameWithPath
            omGenerateBOreportRequest.ReportInstance = ReportInstance

            Dim oResponse As GenerateReportURLResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(omGenerateBOreportRequest), GenerateReportURLResponse)
            ' Status is converted with CStr because it is assigned into a String from the
            ' response.
            Status = CStr(oResponse.Status)
            ReportKind = oResponse.ReportKind
            LastRundateTime = oResponse.LastRunDateTime

            Return oResponse.ReportURL

        Catch ex As Exception
            Status = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The integer id is sent as text, for example 42 becomes "42". Only the id is set on the
    ''' request; the path, instance flag and the kind and run-time outputs of the other overload are
    ''' not used.
    ''' </summary>
    Public Shared Function GenerateReportURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportId As Integer, ByRef Status As String) As String

        Dim omGenerateBOreportRequest As GenerateReportURLRequest = New GenerateReportURLRequest()

        Try
            omGenerateBOreportRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            omGenerateBOreportRequest.ReportId = CStr(ReportId)
            Dim oResponse As GenerateReportURLResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(omGenerateBOreportRequest), GenerateReportURLResponse)
            Status = CStr(oResponse.Status)
            Return oResponse.ReportURL

        Catch ex As Exception
            Status = ex.Message
            Return ""
        End Try
    End Function

    Public Shared Function GenerateHTMLtoLaunchInfoView(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal SiteType As String, ByRef Status As String) As String

        Dim oGenerateHTMLtoLaunchInfoViewRequest As GenerateHTMLtoLaunchInfoViewRequest = New GenerateHTMLtoLaunchInfoViewRequest

        Try
            ' Both branches load the same "TR" parameter set, so the result does not depend on
            ' SiteType. A Nothing SiteType throws inside the Try and comes back as the message in
            ' Status with an empty result.
            If SiteType.ToLower.Contains("analyzer") Then
                oGenerateHTMLtoLaunchInfoViewRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            Else
                oGenerateHTMLtoLaunchInfoViewRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            End If

            Dim oResponse As GenerateHTMLtoLaunchInfoViewResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGenerateHTMLtoLaunchInfoViewRequest), GenerateHTMLtoLaunchInfoViewResponse)
            Status = oResponse.Status

            Return oResponse.HTMLString

        Catch ex As Exception
            Status = ex.Message
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Runs a report job on the server, passing the job id and the log-file handler and name along
    ''' with the parameters. The missing-parameter and all-parameter lists are copied out before the
    ''' status is checked, so the caller gets them on failure too. An empty or any-case success
    ''' status is returned as STR_SUCCESS; any other text is returned unchanged. There is no Try
    ''' here.
    ''' </summary>
    Public Shared Function GenerateTRSODBCReport(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByVal ReportParams As NameValueCollection, _
                                    ByVal JobId As Integer, ByVal LogFileHandler As Integer, ByVal LogFileNamewithId As String, ByRef outMissingParameters As String, ByRef outAllParameters As String) As String

        Dim oGenerateODBCsReportRequest As New GenerateTRSODBCReportRequest

        oGenerateODBCsReportRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oGenerateODBCsReportRequest.ReportName = ReportName
        oGenerateODBCsReportRequest.ReportParams = ReportParams
        oGenerateODBCsReportRequest.JobID = JobId
        oGenerateODBCsReportRequest.LogFileHandler = LogFileHandler
        oGenerateODBCsReportRequest.LogFileNamewithId = LogFileNamewithId

        Dim oResponse As GenerateTRSODBCReportResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGenerateODBCsReportRequest), GenerateTRSODBCReportResponse)
        outMissingParameters = oResponse.MissingParameters
        outAllParameters = oResponse.AllParameters
        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If

    End Function

    ''' <summary>
    ''' The folder listing is assigned to the ByRef DataSet before the status is checked, so the
    ''' caller sees whatever listing the server returned even when the result is an error text.
    ''' </summary>
    Public Shared Function GetListofWebiFolders(ByVal BizContext As Milerel.API.Core.BusinessContext, ByRef outFolderListingDataset As DataSet) As String

        Dim oGetListofWebiFoldersRequest As New GetListOfWebiFoldersRequest

        oGetListofWebiFoldersRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")

        Dim oResponse As GetListOfWebiFoldersResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGetListofWebiFoldersRequest), GetListOfWebiFoldersResponse)
        outFolderListingDataset = oResponse.FolderListing
        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If

    End Function

    ''' <summary>
    ''' Both the document and the column listings are copied out for the given folder id before the
    ''' status check. The return value is STR_SUCCESS for an empty or success status, otherwise the
    ''' server's text.
    ''' </summary>
    Public Shared Function GetListofWebiDocuments(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal WebiFolderId As Integer, ByRef outDocumentListingDataset As DataSet, ByRef outColumnListingDataset As DataSet) As String

        Dim oGetListofWebiDocumentsRequest As New GetListOfWebiDocumentsRequest

        oGetListofWebiDocumentsRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oGetListofWebiDocumentsRequest.FolderId = WebiFolderId
        Dim oResponse As GetListOfWebiDocumentsResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGetListofWebiDocumentsRequest), GetListOfWebiDocumentsResponse)
        outDocumentListingDataset = oResponse.DocumentListing
        outColumnListingDataset = oResponse.ColumnListing

        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If

    End Function

    ''' <summary>
    ''' Uses a separate request type that returns only the document listing. The response created
    ''' with New is replaced by the cast result of the call and is never read.
    ''' </summary>
    Public Shared Function GetListofwebidocmentsQuery(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal WebiFolderId As Integer, ByRef outDocumentListingDataset As DataSet) As String

        Dim oGetListofWebiDocumentsRequest As New GetListOfWebiDocumentsOnlyRequest
        Dim oResponse As New GetListOfWebiDocumentsOnlyResponse

        oGetListofWebiDocumentsRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oGetListofWebiDocumentsRequest.FolderId = WebiFolderId

        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGetListofWebiDocumentsRequest), GetListOfWebiDocumentsOnlyResponse)

        outDocumentListingDataset = oResponse.DocumentListing

        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If
    End Function

    ''' <summary>
    ''' Sends the report name in the request's ReportNames field together with the id. The document
    ''' and column listings are returned through the ByRef arguments whatever the status.
    ''' </summary>
    Public Shared Function GetListofwebidocmentsColumn(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByVal Reportid As Integer, ByRef outDocumentListingDataset As DataSet, ByRef outColumnListingDataset As DataSet) As String

        Dim oGetListofwebidocmentsColumnRequest As New GetListofWEBIDocumentsColumnsRequest
        Dim oResponse As New GetListofWEBIDocumentsColumnsResponse

        oGetListofwebidocmentsColumnRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oGetListofwebidocmentsColumnRequest.ReportNames = ReportName
        oGetListofwebidocmentsColumnRequest.ReportId = Reportid

        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGetListofwebidocmentsColumnRequest), GetListofWEBIDocumentsColumnsResponse)

        outDocumentListingDataset = oResponse.DocumentListing
        outColumnListingDataset = oResponse.ColumnListing
        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If
    End Function

    Public Shared Function GeneratePreviewReportURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportFileName As String, ByVal SubmittedBy As String, _
                                                    ByVal FileType As String, ByVal TrsjobId As String, ByRef outReportURL As String, ByRef outToken As String, _
                                                    Optional ByVal DownloadFlag As String = "N", Optional ByVal BOJobId As Integer = 0, _
                                                    Optional ByVal PrintStyle As String = "") As String
        ' PrintStyle must be exactly "MAILMERGE" (case-sensitive), while FileType is upper-cased
        ' before it is checked against the Word types. For example, "MAILMERGE" with "docx" takes
        ' the letter path, but "mailmerge" with "docx" takes the normal preview. On the letter
        ' path outReportURL and outToken are never written.
        If PrintStyle = "MAILMERGE" AndAlso StringInArr(FileType.ToUpper, {"DOC", "DOCX", "DOT", "DOTX"}) Then
            Return GenerateMailMergeLetter(BizContext, ReportFileName, SubmittedBy, FileType, TrsjobId, BOJobId)
        Else
            Return GenerateReportURL(BizContext, ReportFileName, SubmittedBy, FileType, TrsjobId, outReportURL, outToken, DownloadFlag, BOJobId)
        End If
    End Function


    ''' <summary>
    ''' A mail-merge letter is rendered by the report server like any other preview, in the
    ''' letter's Word format, and always downloaded; the result is that preview's status.
    ''' </summary>
    Private Shared Function GenerateMailMergeLetter(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportFileName As String, ByVal SubmittedBy As String, _
                                                    ByVal FileType As String, ByVal TrsjobId As String, ByVal BOJobId As Integer) As String
        ' These locals take the URL and token from the preview call and are then discarded. The
        ' download flag is forced to "Y", so the save dialog is always shown for the letter.
        Dim letterPath As String = String.Empty
        Dim token As String = String.Empty
        Return GenerateReportURL(BizContext, ReportFileName, SubmittedBy, FileType, TrsjobId, letterPath, token, "Y", BOJobId)
    End Function

    ''' <summary>
    ''' Asks the server for a preview, then handles it by type. RPT previews return a URL and token.
    ''' Other types are written to a temp file named from the report and job id, or an existing temp
    ''' file is reused. When the result counts as success and DownloadFlag is exactly "Y", the user
    ''' picks a save location. Every outcome, including exceptions, comes back as a string:
    ''' STR_SUCCESS or a message.
    ''' </summary>
    Private Shared Function GenerateReportURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportFileName As String, ByVal SubmittedBy As String, _
                                                    ByVal FileType As String, ByVal TrsjobId As String, ByRef outReportURL As String, ByRef outToken As String, _
                                                    Optional ByVal DownloadFlag As String = "N", Optional ByVal BOJobId As Integer = 0) As String

        Dim oGeneratePreviewReportURLRequest As New GeneratePreviewReportURLRequest

        Dim oSaveFileDialog As New SaveFileDialog
        Dim oGeneratePreviewReportURLResponse As GeneratePreviewReportURLResponse
        Dim oDialogResult As New DialogResult
        Dim ReportContent As String = ""

        Dim strAllFilePath As String = ""

        Try
            oGeneratePreviewReportURLRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
            oGeneratePreviewReportURLRequest.ReportFileName = ReportFileName
            oGeneratePreviewReportURLRequest.TrsJobId = TrsjobId
            oGeneratePreviewReportURLRequest.BOJobId = BOJobId
            oGeneratePreviewReportURLRequest.FileType = FileType
            oGeneratePreviewReportURLRequest.SubmittedBy = SubmittedBy

            ' The request is always sent, even when a cached temp file will later be used instead
            ' of this response's content.
            oGeneratePreviewReportURLResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGeneratePreviewReportURLRequest), GeneratePreviewReportURLResponse)

            ' For RPT the server status decides the result: "0" or any-case "SUCCESS" sets
            ' ReportContent to success, anything else marks it as failed.
            If FileType.ToUpper = RPT_TYPE Then
                outReportURL = oGeneratePreviewReportURLResponse.ReportURL
                outToken = oGeneratePreviewReportURLResponse.Token
                If oGeneratePreviewReportURLResponse.Status = "0" OrElse oGeneratePreviewReportURLResponse.Status.ToUpper = STR_SUCCESS Then
                    ReportContent = STR_SUCCESS
                Else
                    ReportContent = "FAILURE"
                End If
            Else 'processing all other file types
                If FileType.ToUpper = LOG_FILE_TYPE Then
                    ' The renamed type is used for the rest of the method, both in the temp file
                    ' name and in the later dialog checks.
                    FileType = "lg"
                End If

                ' GetTempPath ends with a directory separator, so report "Invoice", job "117" and
                ' type "lg" give "<temp folder>\Invoice_117.lg". The same name is built for every
                ' call with that report and job, which is what lets a later call find the file
                ' again.
                strAllFilePath = System.IO.Path.GetTempPath & ReportFileName & "_" & TrsjobId & "." & FileType
                ' An existing temp file is reused as is; the FileContent of this response is not
                ' written over it.
                If My.Computer.FileSystem.FileExists(strAllFilePath) Then
                    outReportURL = strAllFilePath
                    ' With DownloadFlag "N" the method returns success at once, with outReportURL
                    ' pointing at the cached file, and skips the server status and the save
                    ' dialog. Any other flag value goes on to the status check, but only an exact
                    ' "Y" later opens the dialog.
                    If DownloadFlag = "N" Then
                        '**** Do not download if file already been downloaded
                        'return success, so the calling procedures get into this "do not download" process and 
                        'exit preview.
                        Return STR_SUCCESS
                    Else
                        If oGeneratePreviewReportURLResponse.Status = "0" OrElse oGeneratePreviewReportURLResponse.Status.ToUpper = STR_SUCCESS Then
                            ReportContent = STR_SUCCESS
                        Else
                            ReportContent = "FAILURE"
                        End If
                    End If
                Else
                    ' If the file is not cached and the server sent no content, ReportContent
                    ' stays empty and outReportURL is not set, so the outcome rests only on the
                    ' server status below.
                    If oGeneratePreviewReportURLResponse.FileContent IsNot Nothing Then
                        ' FileMode.Create truncates any existing file, and the Using block closes
                        ' it before the path is handed back.
                        Using oPreviewFile As Stream = New FileStream(strAllFilePath, FileMode.Create, FileAccess.Write)
                            oPreviewFile.Write(oGeneratePreviewReportURLResponse.FileContent, 0, oGeneratePreviewReportURLResponse.FileContent.Length)
                        End Using
                        outReportURL = strAllFilePath
                        ReportContent = STR_SUCCESS
                    End If
                End If

            End If
            ' A freshly written temp file counts as success whatever the server status was. A
            ' status of "0" alone only counts when it was already turned into ReportContent above.
            If oGeneratePreviewReportURLResponse.Status.ToUpper = STR_SUCCESS OrElse ReportContent = STR_SUCCESS Then

                If DownloadFlag = "Y" Then
                    If FileType.ToUpper = RPT_TYPE Then
                        'to Generate Combined PDF for Email and fax
                        Dim pdfPath As String = ""
                        ' The RPT preview is turned into a PDF by a second server call. That call
                        ' overwrites outToken with its own token and stops the download with its
                        ' status text if it does not succeed.
                        Dim pdfStatus As String = GeneratePDFStreamForEmailFax(BizContext, outReportURL, pdfPath, outToken)
                        If pdfStatus <> STR_SUCCESS Then
                            Return pdfStatus
                        End If
                        'only continue when a pdf has been generated
                        If pdfPath <> "" Then

                            ' The caller receives the PDF location even if the user then cancels
                            ' the dialog.
                            outReportURL = pdfPath

                            With oSaveFileDialog
                                .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                                .FileName = ReportFileName & "_" & TrsjobId
                                .Title = "Save Report Output"
                                .DefaultExt = "dbg"
                                .Filter = "Acrobat Files|*.pdf|Log File|*.Log|Debug Log File|*.dbg|All Files|*.*"
                                .FilterIndex = 1
                                ' ShowDialog is modal, so this path needs a Windows Forms UI
                                ' thread and blocks until the user closes the dialog.
                                oDialogResult = .ShowDialog()
                            End With


                            ' An empty file name is reported before the dialog result is looked
                            ' at.
                            If oSaveFileDialog.FileName = "" Then
                                Return "Download cancelled. File name has not be provided !"
                            End If

                            If oDialogResult = DialogResult.Yes Or oDialogResult = DialogResult.OK Then
                                ' The PDF is fetched over HTTP into the chosen file. Its Boolean
                                ' result is ignored; a failure throws and is returned as the
                                ' message by the Catch below.
                                DownloadPdfFromWeb(pdfPath, oSaveFileDialog.FileName)
                            Else
                                Return "Report download has been cancelled by user !"
                            End If
                        End If
                    Else
                        With oSaveFileDialog
                            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                            .FileName = ReportFileName & "_" & TrsjobId

                            ' Filter entries are numbered from 1 in the list set below: 1 pdf, 2
                            ' txt, 3 csv, 4 Log, 5 dbg, 6 all. So TXT preselects 2, CSV 3, a log
                            ' type 4, and any other type 5.
                            If FileType.ToUpper = TEXT_FILE_TYPE Then
                                .Title = "Text Output File"
                                .FilterIndex = 2
                            ElseIf FileType.ToUpper = CSV_FILE_TYPE Then
                                .Title = "CSV Output File"
                                .FilterIndex = 3
                            ElseIf FileType.ToUpper = LOG_FILE_TYPE OrElse FileType = "lg" Then
                                .Title = "Log Output File"
                                .FilterIndex = 4
                            Else
                                .Title = "Debug Output File"
                                .FilterIndex = 5
                            End If
                            ' A log preview suggests the extension "Log"; any other type suggests
                            ' its own name in the case it was passed.
                            .DefaultExt = If(FileType = "lg", "Log", FileType)
                            .Filter = "Acrobat Files|*.pdf|Text File|*.txt|CSV File|*.csv|Log File|*.Log|Debug Log File|*.dbg|All Files|*.*"

                            oDialogResult = .ShowDialog()
                        End With

                        If oSaveFileDialog.FileName = "" Then
                            Return "Download cancelled. File name has not be provided !"
                        End If
                        If oDialogResult = DialogResult.Yes Or oDialogResult = DialogResult.OK Then
                            ' The temp file is copied, not moved, and an existing file at the
                            ' chosen path is overwritten.
                            My.Computer.FileSystem.CopyFile(strAllFilePath, oSaveFileDialog.FileName, True)
                        Else
                            Return "Download has been cancelled by the user !"
                        End If

                    End If
                End If
                ' Success is also returned when no download was asked for, so STR_SUCCESS does not
                ' mean anything was saved.
                Return STR_SUCCESS
            Else
                ' On failure the response's StatusMessage is returned, not its Status.
                Return oGeneratePreviewReportURLResponse.StatusMessage
            End If

        Catch ex As Exception
            ' Exceptions are not rethrown; the caller gets the message text as the result, in the
            ' same string channel as STR_SUCCESS.
            Return ex.Message
        Finally
            oSaveFileDialog = Nothing
            oGeneratePreviewReportURLRequest = Nothing
        End Try


    End Function

    ''' <summary>
    ''' Performs an HTTP GET on URL and streams the body into FileName, creating or overwriting that
    ''' file. It returns True on success; any failure is rethrown as a new exception whose text is
    ''' prefixed with a fixed message, and the original exception is not attached.
    ''' </summary>
    Public Shared Function DownloadPdfFromWeb(ByVal URL As String, ByVal FileName As String) As Boolean
        Try
            Dim req As HttpWebRequest = CType(WebRequest.Create(URL), HttpWebRequest)
            req.Accept = "text/html, image/gif, image/jpeg, *; q=.2, */*; q=.2"
            req.UserAgent = "ASP.NET Application"

            ' Both the response and the file stream are disposed by Using, even when the copy
            ' fails.
            Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)

                Using fs As New FileStream(FileName, FileMode.Create)

                    Belikov.GenuineChannels.GenuineUtility.CopyStreamToStream(resp.GetResponseStream(), fs)

                End Using

            End Using

            Return True
        Catch ex As Exception
            Throw New Exception("Error in downloading pdf from web :" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Asks the server to produce a PDF from the current report URL. The PDF URL and token are
    ''' copied out whatever the status, and an empty or any-case success status becomes STR_SUCCESS.
    ''' There is no Try, so exceptions reach the caller, which here is the private preview method's
    ''' Catch.
    ''' </summary>
    Public Shared Function GeneratePDFStreamForEmailFax(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal CurrentReportURL As String, ByRef outPdfURL As String, ByRef outToken As String) As String

        Dim oPDFStreamRequest As New GeneratePDFStreamForEmailFaxRequest

        oPDFStreamRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oPDFStreamRequest.CurrentReportURL = CurrentReportURL


        Dim oResponse As GeneratePDFStreamForEmailFaxResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oPDFStreamRequest), GeneratePDFStreamForEmailFaxResponse)
        outPdfURL = oResponse.PdfURL
        outToken = oResponse.Token

        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If


    End Function

    ''' <summary>
    ''' Registers a report on the server from its path and name, with the application type and
    ''' custom flag copied onto the request. The result is STR_SUCCESS for an empty or success
    ''' status, otherwise the server text.
    ''' </summary>
    Public Shared Function AddReport(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ApplicationType As String, ByVal CustomReport As Boolean, ByVal ReportPathName As String, ByVal ReportName As String) As String
        Dim oRequest As New AddReportRequest

        oRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oRequest.ApplicationType = ApplicationType
        oRequest.CustomReport = CustomReport
        oRequest.ReportPathName = ReportPathName
        oRequest.ReportName = ReportName

        Dim oResponse As AddReportResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), AddReportResponse)
        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If
    End Function

    ''' <summary>
    ''' Releases a token such as the one returned by the preview or PDF calls. Status handling
    ''' matches the other unwrapped wrappers: empty or any-case success becomes STR_SUCCESS.
    ''' </summary>
    Public Shared Function ReleaseToken(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal Token As String) As String

        Dim oRequest As New ReleaseTokenRequest

        oRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oRequest.Token = Token
        Dim oResponse As ReleaseTokenResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), ReleaseTokenResponse)
        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If
    End Function

    ''' <summary>
    ''' The parameter DataSet is copied out only on success; on an error status the caller's
    ''' variable keeps its previous value.
    ''' </summary>
    Public Shared Function ImportCrystalReportParameters(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportName As String, ByRef outReportParamDataSet As DataSet) As String

        Dim oImportCrystalReportParametersRequest As New ImportCrystalReportParametersRequest

        oImportCrystalReportParametersRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oImportCrystalReportParametersRequest.ReportName = ReportName
        Dim oResponse As ImportCrystalReportParametersResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oImportCrystalReportParametersRequest), ImportCrystalReportParametersResponse)
        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            outReportParamDataSet = oResponse.dsReportParameter
            Return STR_SUCCESS
        Else
            Return oResponse.Status
        End If
    End Function

    ''' <summary>
    ''' Converts the screen parameters into a one-table DataSet and hands it to GenerateCRReport,
    ''' returning the report URL it produces, despite the variable being named as a status.
    ''' Exceptions, including a Nothing collection, are rethrown.
    ''' </summary>
    Public Shared Function ShowReport(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal CrystalReportName As String, ByVal ParametersFromScreen As NameValueCollection, _
                               Optional ByVal ModalDialog As Boolean = False, _
                               Optional ByVal poStrBillMasterCustomer As String = "", _
                               Optional ByVal poStrBillSubCustomer As String = "", _
                               Optional ByVal poStrShipMasterCustomer As String = "", _
                               Optional ByVal postrShipSubCustomer As String = "", _
                               Optional ByVal postrINVorACK As String = "", _
                               Optional ByVal poShipToColl As NameValueCollection = Nothing) As String
        Dim oReportFile As String = ""
        Dim oError As String = ""
        Dim strStatus As String = ""
        Dim otblReportParams, oReportParameters As DataSet

        Try
            oReportParameters = New DataSet
            oReportParameters.Tables.Add("Report_Parameter")
            oReportParameters.Tables(0).Columns.Add("Parameter_Name", GetType(String))
            oReportParameters.Tables(0).Columns.Add("Default_Value", GetType(String))
            ' Setting MaxLength makes a longer value fail when it is assigned to the row, so names
            ' are limited to 30 characters and values to 2000.
            oReportParameters.Tables(0).Columns(0).MaxLength = 30
            oReportParameters.Tables(0).Columns(1).MaxLength = 2000

            Dim idx As Integer
            Dim oParamRow As DataRow
            ' For a key added twice, NameValueCollection keeps one entry with comma-joined values.
            ' For example, adding "Id"="1" and then "Id"="2" produces a single row "Id" / "1,2".
            For idx = 0 To ParametersFromScreen.Count - 1
                oParamRow = oReportParameters.Tables(0).NewRow
                oParamRow.Item("Parameter_Name") = ParametersFromScreen.GetKey(idx)
                oParamRow.Item("Default_Value") = ParametersFromScreen(idx)
                oReportParameters.Tables(0).Rows.Add(oParamRow)
            Next
            ' AcceptChanges marks the new rows as unchanged; the rows are still read normally by
            ' the next method.
            oReportParameters.AcceptChanges()

            ' The local file and error variables only receive GenerateCRReport's ByRef outputs,
            ' and the customer values are passed along unchanged.
            strStatus = GenerateCRReport(BizContext, CrystalReportName, oReportParameters, oReportFile, oError, poStrBillMasterCustomer, poStrBillSubCustomer, poStrShipMasterCustomer, postrShipSubCustomer, postrINVorACK, poShipToColl)
            Return strStatus
        Catch ex As Exception
            Throw ex
        Finally
            otblReportParams = Nothing
            oReportParameters = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the rows of the first table back into a NameValueCollection, with a missing or DBNull
    ''' name or value turned into an empty string, and asks for an online report URL. OutputFile is
    ''' always cleared to an empty string.
    ''' </summary>
    Public Shared Function GenerateCRReport(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal CrystalReportFile As String, ByVal ReportParameters As DataSet, ByRef OutputFile As String, ByRef RptQueryString As String, _
                               Optional ByVal poStrBillMasterCustomer As String = "", _
                               Optional ByVal poStrBillSubCustomer As String = "", _
                               Optional ByVal poStrShipMasterCustomer As String = "", _
                               Optional ByVal postrShipSubCustomer As String = "", _
                               Optional ByVal postrINVorACK As String = "", _
                               Optional ByVal poShipToColl As NameValueCollection = Nothing) As String
        Dim oColl As New NameValueCollection
        Dim oReportURL As String = ""
        Dim otblRow As DataRow
        Dim strParameterName As String
        Dim strParameterValue As String
        Dim oStrBoName As String
        Dim oError As String
        Dim nCount As Int64
        Dim oCount As Int64

        Try
            OutputFile = ""
            strParameterName = ""
            strParameterValue = ""

            ' The DataSet must have a first table with Parameter_Name and Default_Value columns;
            ' otherwise the lookup throws and the exception is rethrown.
            For Each otblRow In ReportParameters.Tables(0).Rows
                If otblRow("Parameter_Name") Is Nothing OrElse IsDBNull(otblRow("Parameter_Name")) Then
                    strParameterName = ""
                Else
                    strParameterName = otblRow("Parameter_Name")
                End If
                If otblRow("Default_Value") Is Nothing OrElse IsDBNull(otblRow("Default_Value")) Then
                    strParameterValue = ""
                Else
                    strParameterValue = otblRow("Default_Value")
                End If
                ' Add appends to an existing key, so repeated names become one comma-joined entry
                ' in the request.
                oColl.Add(strParameterName, strParameterValue)
            Next

            oStrBoName = ""
            oReportURL = OnlineReportGenerateURL(BizContext, CrystalReportFile, oColl, oStrBoName)
            ' An empty URL is raised as an exception only if a non-success status came back. For
            ' example, an empty URL with status "Timeout" throws "Timeout", while an empty URL
            ' with an empty status is returned as an empty string.
            If oReportURL = "" AndAlso oStrBoName <> "" AndAlso oStrBoName.ToUpper <> STR_SUCCESS Then
                Throw New Exception(oStrBoName)
            End If


            Return oReportURL
        Catch ex As Exception
            Throw ex
        Finally
            otblRow = Nothing
            oColl = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Finds the cached "WEBI" parameter and swaps one page path in it for the session-end page. A
    ''' URL ending in "display_webidoc_data_provider.jsp" comes back ending in
    ''' "logon/clientSessionEnd.jsp". Without a WEBI entry the result is an empty string.
    ''' </summary>
    Public Shared Function CloseBOESession() As String
        Dim oURL As String = ""
        Dim BOParametersCollection As New Hashtable

        ' The table built with New is replaced by the cached one at once; Hashtable keys are
        ' unique, so the loop matches at most one entry.
        BOParametersCollection = CachedApplicationInterfaceParameter.GetParamValues("BUSINESSOBJECTS", Nothing)
        For Each oEntry As DictionaryEntry In BOParametersCollection
            If oEntry.Key = "WEBI" Then
                oURL = oEntry.Value
            End If

        Next
        Return oURL.Replace("display_webidoc_data_provider.jsp", "logon/clientSessionEnd.jsp")
    End Function

    ' Purpose :  Set WebiDocument DataProvider 
    Public Shared Function SetWebiDocumentDataProvider(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal UniverseFolderId As String, ByRef Mode As String, ByVal WebiDataset As DataSet, ByRef WebiResultDataset As DataSet, ByRef Status As String) As Boolean
        ' Sends the dataset, mode and universe folder id, then always copies the result dataset
        ' and raw status out. True means an empty or any-case success status. Mode is ByRef but
        ' only read here.
        Dim oSetWebiDocumentDataProviderRequest As New SetWebiDocumentDataProviderRequest

        oSetWebiDocumentDataProviderRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oSetWebiDocumentDataProviderRequest.UniverseFolderId = UniverseFolderId
        oSetWebiDocumentDataProviderRequest.Mode = Mode
        oSetWebiDocumentDataProviderRequest.WebiDataSet = WebiDataset
        Dim oResponse As SetWebiDocumentDataProviderResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oSetWebiDocumentDataProviderRequest), SetWebiDocumentDataProviderResponse)
        WebiResultDataset = oResponse.WebiResultDataset
        Status = oResponse.Status
        If oResponse.Status = "" Or oResponse.Status.ToUpper = STR_SUCCESS Then
            Return True

        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Success is judged by an empty ErrorLog, not by the status. Status is written only on
    ''' failure, so on success the caller's earlier value is kept.
    ''' </summary>
    Public Shared Function GetReportsList(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportType As String, ByRef Status As String) As DataSet

        Dim oGetReportsListRequest As New GetReportsListRequest()
        oGetReportsListRequest.BoParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
        oGetReportsListRequest.ReportType = ReportType
        Dim oResponse As GetReportsListResponse
        oResponse = CType(CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oGetReportsListRequest), GetReportsListResponse)
        If oResponse.ErrorLog = "" Then
            Return oResponse.dsReport
        Else
            Status = oResponse.Status
            Return Nothing
        End If

    End Function


    'Purpose	: To get the required parameters to be used in generating Webi Reports
    Public Shared Function GetCustomerProfileURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer) As String
        ' Passing Nothing as the image path means no image parameter is added to the URL.
        Return GetCustomerProfileURL(BizContext, MasterCustomerId, SubCustomerId, Nothing)
    End Function
    ''' <summary>
    ''' Reads a "name|path" setting, builds path\name, gets that report's URL and adds the customer
    ''' ids (and the image path, if one is given). For a flash report it also adds the site address,
    ''' server, user and password. It returns an empty string if the setting or the URL is empty.
    ''' </summary>
    Public Shared Function GetCustomerProfileURL(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal ImagePath As String) As String

        Dim oWebiDetailsString As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim oWebiDetails() As String
        Dim strWebiServer As String
        Dim oStrReportKind As String = ""
        Dim oStrLastRundateTime As String = ""
        Dim oStrStatus As String = ""
        Dim strResult As String
        Dim strBOUser As String = String.Empty
        Dim strUserFolder As String = String.Empty
        Dim strBOURLkey As String = String.Empty
        Dim strBOPassword As String = String.Empty

        strWebiServer = CachedApplicationInterfaceParameter.GetParamValue("BUSINESSOBJECTS", "CUSTOMER PROFILE", Nothing)

        If strWebiServer.Length > 0 Then

            ' A setting without "|" leaves one element, so reading element 1 throws; there is no
            ' Try, so the exception reaches the caller.
            oWebiDetails = strWebiServer.Split("|"c)
            ' Forward slashes in the path become backslashes. For example,
            ' "Profile|Root/Customers" gives "Root\Customers\Profile".
            oWebiDetailsString.Append(oWebiDetails(1).Replace("/", "\"))
            oWebiDetailsString.Append("\")
            oWebiDetailsString.Append(oWebiDetails(0))

            ' False asks for the report itself rather than an instance; the kind returned in
            ' oStrReportKind decides the flash branch below.
            strResult = GenerateReportURL(BizContext, oWebiDetailsString.ToString, False, oStrStatus, oStrReportKind, oStrLastRundateTime)

            If strResult.Length > 0 Then
                oWebiDetailsString = New System.Text.StringBuilder
                oWebiDetailsString.Append(strResult)

                oWebiDetailsString.Append("&lsSMasterCustomerId=").Append(MasterCustomerId) 'passing the MasterCustomerID
                ' The sub-customer id is an Integer, so it is appended in its ToString form, for
                ' example 0 becomes "0".
                oWebiDetailsString.Append("&lsSSubCustomerId=").Append(SubCustomerId.ToString)   'passing the SubCustomerID
                If Not String.IsNullOrEmpty(ImagePath) Then
                    oWebiDetailsString.Append("&lsSImagePath=").Append(ImagePath)
                End If

                ' The flash check uses the report kind returned above, lower-cased before the
                ' comparison.
                If StringsEqual(oStrReportKind.ToLower, "flash") Then
                    Dim oBOParms As Hashtable
                    Dim strURL As String

                    oBOParms = BusinessObjectsSecurityManagement.BOParameters(BizContext, "TR")
                    strUserFolder = CachedApplicationInterfaceParameter.GetParamValue("BUSINESSOBJECTS", "CLIENTENVFOLDER", Nothing)

                    ' The user name joins five parts with underscores. For example, folder "ENV",
                    ' org "O1", unit "U1" and user "USER1" give "ENV_O1_U1_TR_USER1".
                    strBOUser = String.Format("{0}_{1}_{2}_{3}_{4}", strUserFolder, BizContext.OrgId, BizContext.OrgUnitId, "TR", BizContext.UserId)

                    ' The stored password is decrypted only when it is present and not empty;
                    ' otherwise an empty password is appended.
                    If Not oBOParms("PASSWORD") Is Nothing AndAlso oBOParms("PASSWORD").ToString.Length > 0 Then
                        strBOPassword = Decrypt(oBOParms("PASSWORD"))
                    End If

                    Dim strPath As String = strResult.Substring(0, 5)
                    Dim iStartIndex As Integer
                    Dim strSiteAddress As String

                    iStartIndex = If(StringsEqual(strPath, "http:"), 7, 8)
                    ' Replace only changes the flag if the URL from the server already contains
                    ' it.
                    oWebiDetailsString.Replace("&lsSrunfrombrowser=N", "&lsSrunfrombrowser=Y")

                    strSiteAddress = strResult.Substring(iStartIndex, strResult.IndexOf("/OpenDocument/") - iStartIndex)

                    oWebiDetailsString.Append("&lsScmssiteaddress=")
                    oWebiDetailsString.Append(strSiteAddress)
                    oWebiDetailsString.Append("&lsScmsname=")

                    ' The cached SERVER setting is appended as is after the cms name key.
                    strBOURLkey = CachedApplicationInterfaceParameter.GetParamValue("BUSINESSOBJECTS", "SERVER", Nothing)
                    oWebiDetailsString.Append(strBOURLkey)
                    oWebiDetailsString.Append("&lsSbouser=")
                    oWebiDetailsString.Append(strBOUser)
                    oWebiDetailsString.Append("&lsSbopassword=")
                    oWebiDetailsString.Append(strBOPassword)
                End If

                Return oWebiDetailsString.ToString
            Else
                Return ""
            End If
        End If

        Return ""

    End Function


#End Region

End Class
End Namespace
