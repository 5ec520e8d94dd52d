Imports TIMSS.Server.BusinessMessages.FileUploadDownload
Imports System.IO
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ThirdPartyInterfaces
    Public Class FileOperation
        Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' This method will call OpenFileDialog and obtain the file name.
        ''' If the file is selected, it's name will be in the FileName parameter passed in from the caller
        ''' If the file is not being selected (user has pressed Cancel, FileName parameter will be empty
        ''' If the user has selected the file, the routine will validate the file size and may return an error message
        ''' if the size of the file exceeds the maximum allowed file upload size as defined in the APP_PARAMETERS section
        ''' </summary>
        ''' <param name="FileType"></param>
        ''' <param name="FileName">This is an output parameter. The file name gets passed out of here</param>
        ''' <returns>empty string if no errors, Error message is something went wrong.</returns>
        ''' <remarks></remarks>
        Public Shared Function GetUploadFile(ByVal businessContext As BusinessContext, _
                                             ByVal FileType As UploadResourceType, ByRef FileName As String) As String
            _logger.Debug(businessContext, "Executing GetUploadFile")
            Dim OpenFileDialog As New System.Windows.Forms.OpenFileDialog
            Dim result As System.Windows.Forms.DialogResult
            Dim UploadFolderName As String = ""

            ' Implement the OpenFileDialog object. 

            'set the default folder
            UploadFolderName = GetSetting("Milerel", "FileUpload", "Path", "")

            ' With no remembered folder, the dialog starts in My Documents.
            If UploadFolderName.Length = 0 Then
                UploadFolderName = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If

            ' Initialize the dialog 
            With OpenFileDialog
                .InitialDirectory = UploadFolderName
                .Title = "Open"
            End With

            SetDialogFilter(OpenFileDialog, FileType)

            'Show the Dialog

            OpenFileDialog.FilterIndex = 1
            result = OpenFileDialog.ShowDialog()

            ' The dialog result is not used. An empty FileName is what marks a cancel, and the
            ' ByRef FileName stays untouched in that case.
            If OpenFileDialog.FileName <> "" Then
                'Validation for the File Size
                Dim MaxFileUploadSize As Integer = 100
                Dim fi As FileInfo

                'obtain max file size from the db
                Dim Request = New TIMSS.SqlObjects.SelectRequest("ApplicationParameters")
                Request.Tables.Add("APP_PARAMETER")
                'return just the needed columns. Otherwise all columns from table will be returned
                Request.Tables("APP_PARAMETER").ResultColumns.Add("SUBSYSTEM")
                Request.Tables("APP_PARAMETER").ResultColumns.Add("PARAMETER_VALUE")
                Request.QueryParameters.Add("APP_PARAMETER", "SUBSYSTEM", "SUBSYSTEM", "APP")
                Request.QueryParameters.Add("APP_PARAMETER", "PARAMETER_NAME", "PARAMETER_NAME", "MAXFILEUPLOADSIZE")

                Dim parameterResult = [Global].App.Execute(businessContext, Request)

                ' The configured limit applies only when exactly one matching row comes back. A
                ' value that fails CInt, no row or a failed query falls back to 100 MB.
                If parameterResult.Success AndAlso parameterResult.DataSet IsNot Nothing AndAlso parameterResult.DataSet.Tables.Count = 1 AndAlso parameterResult.DataSet.Tables(0).Rows.Count = 1 Then
                    Try
                        MaxFileUploadSize = CInt(parameterResult.DataSet.Tables(0).Rows(0)("PARAMETER_VALUE"))
                    Catch ex As Exception
                        'just use a default
                        MaxFileUploadSize = 100
                    End Try
                End If

                fi = New FileInfo(OpenFileDialog.FileName)

                ' The limit is in megabytes and the product is Long arithmetic: 100 gives
                ' 104,857,600 bytes.
                If fi.Length > CLng(MaxFileUploadSize) * 1024 * 1024 Then
                    _logger.Error(businessContext, String.Format("The selected file for upload exceeds the maximum allowable size of {0} MB. Please select a smaller file.", MaxFileUploadSize))
                    Return String.Format("The selected file for upload exceeds the maximum allowable size of {0} MB. Please select a smaller file.", MaxFileUploadSize)
                End If

                ' The folder is remembered only for a file that passed the size check, and the
                ' next dialog opens there.
                SaveSetting("Milerel", "FileUpload", "Path", Path.GetDirectoryName(OpenFileDialog.FileName))
                FileName = OpenFileDialog.FileName
                Return ""
            Else
                _logger.Warn(businessContext, "Upload cancelled. File name has not been selected! ")
                Return "Upload cancelled. File name has not been selected !"
            End If

        End Function
        ''' <summary>
        ''' will upload file to the server, pass the file content as the array of bytes VS. the file name
        ''' </summary>
        ''' <param name="businessContext"></param>
        ''' <param name="FileType"></param>
        ''' <param name="FileContent">File content in bytes</param>
        ''' <param name="SaveAsFileName">Filename to save file as</param>
        ''' <returns>Success message if no errors, Error message if something went wrong.</returns>
        ''' <remarks>Do not pass File name with full absolute path. It can contain absolute path, but upload will take just a relative path into account</remarks>
        Public Shared Function UploadFileAsBytes(ByVal businessContext As BusinessContext, ByVal FileType As UploadResourceType, ByVal FileContent() As Byte, ByVal SaveAsFileName As String, Optional ByVal AdditionalPathExtension As String = "", Optional ByVal OverwriteFlag As Boolean = True) As String
            _logger.Debug(businessContext, "Executing UploadFileAsBytes")
            Dim ucr As New UploadResourceRequest
            Dim ucrp As UploadResourceResponse
            Dim FileNameOnly As String = ""

            Try

                ucr.Content = FileContent

                FileNameOnly = SaveAsFileName

                If AdditionalPathExtension.Length > 0 Then
                    ' Path.GetFileName drops any folder in SaveAsFileName, so the server-side
                    ' folder comes only from AdditionalPathExtension. Example: "C:\a\b.pdf" with
                    ' "Logos" becomes "Logos\b.pdf".
                    ucr.FullRelativeName = Path.Combine(AdditionalPathExtension, Path.GetFileName(FileNameOnly))


                Else
                    ucr.FullRelativeName = Path.GetFileName(FileNameOnly)
                End If

                ucr.Overwrite = OverwriteFlag
                ucr.ResourceType = FileType

                ucrp = [Global].App.CurrentDeliveryStrategy.ProcessSync(ucr)

                _logger.Warn(businessContext, String.Format("File {0} has successfully been uploaded.", FileNameOnly))

                ' Success is reported whenever ProcessSync returns without throwing; the response
                ' object is not inspected. Callers can tell success from failure only by the
                ' message text.
                Return "File " & Path.GetFileName(FileNameOnly) & " has successfully been uploaded."
            Catch ex As Exception
                _logger.Error(businessContext, String.Format("Exception occurred in UploadFileAsBytes {0}{1}", Environment.NewLine, ex.ToString()))
                Return ex.Message
            End Try

        End Function
        ''' <summary>
        ''' Will upload file to the server
        ''' </summary>
        ''' <param name="businessContext"></param>
        ''' <param name="FileType"></param>
        ''' <param name="FileName">Short file name. You do not need to provide the full path for the source file. It can be passed in FileName. AdditionalPathExtension will generate a path in the destination folder. SaveAsName will allow you to change the name of the destination file</param>
        ''' <param name="AdditionalPathExtension">path that will get created inside the destination folder and the file will be saved there</param> 
        ''' <param name="OverwriteFlag"></param>
        ''' <returns>Success message if no errors, Error message if something went wrong.</returns>
        ''' <remarks></remarks>
        Public Shared Function UploadFile(ByVal businessContext As BusinessContext, ByVal FileType As UploadResourceType, _
                                          Optional ByVal FileName As String = "", _
                                          Optional ByVal AdditionalPathExtension As String = "", _
                                          Optional ByVal OverwriteFlag As Boolean = True, Optional ByVal SaveAsFileName As String = "") As String
            _logger.Debug(businessContext, "Executing UploadFile")

            If FileName.Length = 0 Then ' will call for file name
                ' An empty ByRef FileName means no file was taken, and the returned message says
                ' why: a cancel or a file over the size limit.
                Dim SelectMessage As String = GetUploadFile(businessContext, FileType, FileName)
                If FileName = "" Then
                    _logger.Error(businessContext, SelectMessage)
                    Return SelectMessage
                Else
                    If Not File.Exists(FileName) Then
                        _logger.Error(businessContext, String.Format("File {0} is invalid or does not exist !", FileName))
                        Return "File " & FileName & " is invalid or does not exist !"
                    End If

                End If
            End If

            Dim ucr As New UploadResourceRequest
            Dim ucrp As UploadResourceResponse
            Dim FileNameOnly As String = ""

            Try
                ' A FileName passed in by the caller skips the existence check above. A missing
                ' file throws here and its message is returned.
                ucr.Content = File.ReadAllBytes(FileName)

                If SaveAsFileName.Length > 0 Then ' need to save under another file name
                    FileNameOnly = SaveAsFileName
                Else
                    FileNameOnly = FileName
                End If

                If AdditionalPathExtension.Length > 0 Then
                    ' Only the file name part of FileNameOnly is kept, whether it came from
                    ' SaveAsFileName or from the source path.
                    ucr.FullRelativeName = Path.Combine(AdditionalPathExtension, Path.GetFileName(FileNameOnly))


                Else
                    ucr.FullRelativeName = Path.GetFileName(FileNameOnly)
                End If

                ucr.Overwrite = OverwriteFlag

                ucr.ResourceType = FileType

                ucrp = [Global].App.CurrentDeliveryStrategy.ProcessSync(ucr)

                _logger.Warn(businessContext, String.Format("File {0} has successfully been uploaded.", FileNameOnly))
                Return "File " & Path.GetFileName(FileNameOnly) & " has successfully been uploaded."
            Catch ex As Exception
                _logger.Error(businessContext, String.Format("Exception occurred in UploadFile  {0}{1}", Environment.NewLine, ex.ToString()))
                Return ex.Message
            End Try


        End Function
        ''' <summary>
        ''' Copy file from one location in one server to another location in another server Or in the some server
        ''' </summary>
        ''' <param name="businessContext"></param>
        ''' <param name="TargetFileType"></param>
        ''' <param name="TargetFileName">targetfile name to copy file to. Do not provide the full path !!! RELATIVE path only</param>
        ''' <param name="TargetAdditionalPathExtension">path that will get created inside the target folder and the file will be saved there</param>
        ''' <param name="TargetOverwriteFlag">flag to indicate whether to overwrite existing file</param>
        ''' <param name="SourceFileType"></param>
        ''' <param name="SourceFileName">source file name to copy file to from</param>
        ''' <param name="SourceAdditionalPathExtension">path inside the source folder where the source file is located</param>
        ''' <returns>Success message if no errors, Error message if something went wrong.</returns>
        ''' <remarks></remarks>
        Public Shared Function CopyFile(ByVal businessContext As BusinessContext, _
                                        ByVal TargetFileType As UploadResourceType, ByVal TargetFileName As String, ByVal TargetAdditionalPathExtension As String, ByVal TargetOverwriteFlag As Boolean, _
                                        ByVal SourceFileType As UploadResourceType, ByVal SourceFileName As String, ByVal SourceAdditionalPathExtension As String) As String
            _logger.Debug(businessContext, "Executing CopyFile")

            ' A blank name on either side stops the copy before any request is built. Blank path
            ' extensions are allowed and leave the name unprefixed.
            If String.IsNullOrWhiteSpace(TargetFileName) OrElse String.IsNullOrWhiteSpace(SourceFileName) Then
                _logger.Error(businessContext, "Copy cancelled. Source and/or Target file name has not been provided !")
                Return "Copy cancelled. Source and/or Target file name has not been provided !"
            End If

            Dim copyreq As New CopyResourceRequest

            Try


                If Not String.IsNullOrWhiteSpace(TargetAdditionalPathExtension) Then
                    ' Unlike the upload methods, names are used as given without Path.GetFileName,
                    ' so any folders in them stay in the relative name. Path.Combine returns the
                    ' second argument alone when that argument is rooted.
                    copyreq.TargetFullRelativeName = Path.Combine(TargetAdditionalPathExtension, TargetFileName)
                Else
                    copyreq.TargetFullRelativeName = TargetFileName
                End If

                If Not String.IsNullOrWhiteSpace(SourceAdditionalPathExtension) Then
                    copyreq.SourceFullRelativeName = Path.Combine(SourceAdditionalPathExtension, SourceFileName)
                Else
                    copyreq.SourceFullRelativeName = SourceFileName
                End If


                copyreq.TargetOverwrite = TargetOverwriteFlag
                copyreq.TargetResourceType = TargetFileType

                copyreq.SourceResourceType = SourceFileType

                Dim copyresp As CopyResourceResponse = [Global].App.CurrentDeliveryStrategy.ProcessSync(copyreq)

                _logger.Warn(businessContext, String.Format("File {0} has successfully been copied.", SourceFileName))

                Return "File " & SourceFileName & " has successfully been copied."
            Catch ex As Exception
                _logger.Error(businessContext, String.Format("Exception occurred in CopyFile {0}", Environment.NewLine), ex)
                Return ex.Message
            End Try


        End Function

        ''' <summary>
        ''' Copy report from local to BOE, and register the report in BOE
        ''' </summary>
        ''' <param name="BizContext">Business Context</param>
        ''' <param name="FileName">Document to be uploaded</param>
        ''' <param name="oReportOption">Report option - online reporting or TRS report</param>
        ''' <param name="CustomReport">Custom/OOB report</param>
        ''' <returns>result of the report registration, otherwise error message</returns>
        ''' <remarks>If the source file name is empty then the upload is cancelled</remarks>
        Public Shared Function UploadReportToBOE(ByVal BizContext As BusinessContext,
                                         ByVal FileName As String,
                                         ByVal oReportOption As ReportOption,
                                         ByVal CustomReport As Boolean) As String
            Dim _repoPath As String = ""
            Try

                ' Only an empty name cancels; in VB a Nothing string also compares equal to "".
                If FileName = "" Then
                    Return "Upload cancelled. File name has not been selected !"
                Else
                    ' Add file to the repository

                    Dim UploadResult As String = UploadFile(BizContext, UploadResourceType.ReportResource, FileName)
                    If UploadResult <> "File " & Path.GetFileName(FileName) & " has successfully been uploaded." Then
                        Return UploadResult
                    End If

                    'Add report to the BOE system 
                    If oReportOption = ReportOption.OnlineReport Then _repoPath = "CRYSTAL" Else _repoPath = "TRS"

                    ' UploadFile signals failure only through its return text, so registration
                    ' runs only when that text reports success. The report
                    ' is registered under the file name without its extension.
                    Return BusinessObjectsInterface.AddReport(BizContext, _repoPath, CustomReport, "", Path.GetFileNameWithoutExtension(FileName))

                End If
            Catch ex As Exception
                Return "Error :" & ex.Message
            Finally

            End Try
        End Function


        ''' <summary>
        ''' Set File dialog filters
        ''' </summary>
        ''' <param name="_OpenFileDialog"></param>
        ''' <param name="FileType"></param>
        ''' <remarks></remarks>
        Private Shared Sub SetDialogFilter(ByRef _OpenFileDialog As System.Windows.Forms.OpenFileDialog, ByVal FileType As UploadResourceType)
            With _OpenFileDialog
                Select Case FileType
                    Case UploadResourceType.ReportResource
                        .DefaultExt = "rpt"
                        .Filter = "Crystal Report|*.rpt|All Files|*.*"
                    Case UploadResourceType.CompanyLogo, _
                         UploadResourceType.TermLogo, _
                         UploadResourceType.CampaignLogo
                        .DefaultExt = "jpg"
                        .Filter = "JPEG Images (*.jpg,*.jpeg)|*.jpg;*.jpeg|Gif Images (*.gif)|*.gif|PNGs (*.png)|*.png|Bitmaps (*.bmp)|*.bmp|Icons (*.ico)|*.ico|All Images|*.bmp;*.jpg;*.jpeg;*.gif;*.ico;*.png;*.tif;*.tiff|All Files|*.*"

                    Case UploadResourceType.KMDocument, _
                         UploadResourceType.ManufacturerMedia, _
                         UploadResourceType.KMDocumentRevision
                        .DefaultExt = "doc?"
                        .Filter = "Documents|*.doc?|All Files|*.*"


                    Case UploadResourceType.CampaignCode
                        .DefaultExt = ""
                        ' All Files comes first here, so with FilterIndex 1 no filtering applies
                        ' by default.
                        .Filter = "All Files|*.*|Documents|*.doc?"
                    Case Else
                        .DefaultExt = ""
                        .Filter = "All Files|*.*"

                End Select
            End With
        End Sub

        ''' <summary>
        ''' FileNames and CompressionLevel are passed to the server unchanged, and the whole zip
        ''' comes back in one response.
        ''' </summary>
        Public Shared Function DownloadZippedFolder(FileType As UploadResourceType, FolderName As String, Optional ByVal FileNames As IDictionary(Of String, String) = Nothing _
                                           , Optional ByVal CompressionLevel As Integer = 0) As Byte()

            Dim requestMessage As New DownloadZippedFolderResourceRequest
            requestMessage.ResourceType = FileType
            requestMessage.FolderName = FolderName
            requestMessage.FileNames = FileNames
            requestMessage.CompressionLevel = CompressionLevel
            Dim downloadResponse As DownloadResourceResponse = [Global].App.CurrentDeliveryStrategy.ProcessSync(requestMessage)
            Return downloadResponse.Content
        End Function
        ''' <summary>
        ''' download file content by chunks
        ''' </summary>
        ''' <param name="FileType"></param>
        ''' <param name="FileName">Full relative path and file name</param>
        ''' <param name="AdditionalPathExtension"></param>
        ''' <returns></returns>
        ''' <remarks>we download the file by chunks since the serializer has the limitation of 65k on
        ''' the size of the serialized object</remarks>
        Public Shared Function DownLoadFile(ByVal FileType As UploadResourceType, ByVal FileName As String, Optional ByVal AdditionalPathExtension As String = "") As Byte()

            Using s As New System.IO.MemoryStream()
                ' Uses the default chunk size of DownLoadFileToStream.
                DownLoadFileToStream(FileType, FileName, s, AdditionalPathExtension:=AdditionalPathExtension)

                Return s.ToArray()

            End Using
        End Function
        ''' <summary>
        ''' Fetches the whole file in one response, without the chunking used by DownLoadFile.
        ''' </summary>
        Public Shared Function DownLoadEntireFileIntoMemory(ByVal FileType As UploadResourceType, ByVal FileName As String, Optional ByVal AdditionalPathExtension As String = "") As Byte()
            Dim drequest As New DownloadResourceRequest()
            Dim dresponse As DownloadResourceResponse
            drequest.ResourceType = FileType
            If AdditionalPathExtension.Length > 0 Then
                drequest.FullRelativeName = Path.Combine(AdditionalPathExtension, Path.GetFileName(FileName))
            Else
                drequest.FullRelativeName = Path.GetFileName(FileName)
            End If
            dresponse = [Global].App.CurrentDeliveryStrategy.ProcessSync(drequest)
            Return dresponse.Content
        End Function

        Public Shared Sub DownLoadFileToStream(ByVal FileType As UploadResourceType, ByVal FileName As String,
                                               ByVal TargetStream As System.IO.Stream,
                                               Optional ByVal ChunkSize As Long = 65000,
                                               Optional ByVal AdditionalPathExtension As String = "")

            Dim TotalFileSize As Long
            Dim RemainingBytes As Long

            Dim downloadResponse As ChunkedDownloadResourceResponse
            Dim currentPointer As Long = 0
            Dim currentContentSize As Long = 0

            'first get the file content
            downloadResponse = DownloadFileChunk(FileType, FileName, currentPointer, ChunkSize, AdditionalPathExtension)
            ' The first chunk is fetched outside the loop because its response is the only source
            ' of TotalFileSize.
            TotalFileSize = downloadResponse.TotalFileSize
            currentContentSize = downloadResponse.Content.Length
            TargetStream.Write(downloadResponse.Content, 0, CInt(currentContentSize))
            currentPointer = currentContentSize
            ' The loop advances by the bytes actually received, not by ChunkSize, so shorter
            ' chunks are handled. Example: 150,000 bytes at 65,000 per chunk takes three requests
            ' of 65,000, 65,000 and 20,000. A zero-length file stops after the first request.
            While currentPointer < TotalFileSize
                downloadResponse = DownloadFileChunk(FileType, FileName, currentPointer, ChunkSize, AdditionalPathExtension)
                currentContentSize = downloadResponse.Content.Length
                TargetStream.Write(downloadResponse.Content, 0, CInt(currentContentSize))
                currentPointer += currentContentSize
            End While

        End Sub
        ''' <summary>
        ''' Download one file chunk
        ''' </summary>
        ''' <param name="FileType"></param>
        ''' <param name="FileName"></param>
        ''' <param name="StartPosition"></param>
        ''' <param name="ChunkSize"></param>
        ''' <param name="AdditionalPathExtension"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function DownloadFileChunk(ByVal FileType As UploadResourceType, ByVal FileName As String, ByVal StartPosition As Long, Optional ByVal ChunkSize As Long = 65000, Optional ByVal AdditionalPathExtension As String = "") As ChunkedDownloadResourceResponse


            Dim drequest As New ChunkedDownloadResourceRequest()
            drequest.ResourceType = FileType
            If AdditionalPathExtension.Length > 0 Then
                drequest.FullRelativeName = Path.Combine(AdditionalPathExtension, Path.GetFileName(FileName))


            Else
                drequest.FullRelativeName = Path.GetFileName(FileName)
            End If
            drequest.ChunkSize = ChunkSize
            drequest.StartPosition = StartPosition
            Dim dresponse As ChunkedDownloadResourceResponse
            dresponse = [Global].App.CurrentDeliveryStrategy.ProcessSync(drequest)
            Return dresponse
        End Function

        Public Shared Function DownLoadFileToDisk(ByVal FileType As UploadResourceType, ByVal FileName As String, Optional ByVal AdditionalPathExtension As String = "") As String
            'returns full path of the temp file

            Dim TempFileName As String = Guid.NewGuid().ToString()
            ' The temp file has a GUID name with no extension under the user TEMP variable. It is
            ' not deleted here, so the caller owns its removal.
            Dim FullPathTempFile As String = Path.Combine(Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User), TempFileName)

            ' WriteThrough makes each write go past the operating system cache. The 65000 buffer
            ' matches the default chunk size.
            Using s As New System.IO.FileStream(FullPathTempFile, FileMode.Create, FileAccess.Write, FileShare.Read, 65000, FileOptions.WriteThrough)
                DownLoadFileToStream(FileType, FileName, s, AdditionalPathExtension:=AdditionalPathExtension)
            End Using
            Return FullPathTempFile
        End Function

        ''' <summary>
        ''' Will delete file from the server
        ''' </summary>
        ''' <param name="FileType"></param>
        ''' <param name="FileName">Short file name. You do not need to provide the full path for the source file. It can be passed in FileName. AdditionalPathExtension will provide the full relative path to the file</param>
        ''' <param name="AdditionalPathExtension">path that will allow to locate the file and provide the prefix for the file relative name</param>
        ''' <returns>empty string if no errors, Error message is something went wrong.</returns>
        ''' <remarks></remarks>
        Public Shared Function DeleteFile(ByVal FileType As UploadResourceType, ByVal FileName As String, Optional ByVal AdditionalPathExtension As String = "") As String
            Dim drequest As New DeleteResourceRequest()
            Dim dresponse As DeleteResourceResponse
            Dim errMessage As String = ""
            drequest.ResourceType = FileType
            If AdditionalPathExtension.Length > 0 Then
                drequest.FullRelativeName = Path.Combine(AdditionalPathExtension, Path.GetFileName(FileName))


            Else
                drequest.FullRelativeName = Path.GetFileName(FileName)
            End If

            Try
                dresponse = [Global].App.CurrentDeliveryStrategy.ProcessSync(drequest)
            Catch ex As Exception
                ' Success returns the empty string, and any exception is turned into its message,
                ' so callers test for an empty result.
                errMessage = ex.Message

            End Try
            Return errMessage
        End Function

        ''' <summary>
        ''' Merge Resources from one DynamReportDataset_DB from another
        ''' </summary>
        ''' <param name="MergeData">Data to merge with</param>
        ''' <param name="ErrorMessage">Error Message if any</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function MergeResources(ByVal MergeData As DataTable, ByRef ErrorMessage As String) As DataTable
            Dim mrRequest = New MergeResourcesRequest()
            ErrorMessage = String.Empty
            mrRequest.MergeData = MergeData
            Dim mrResponse As MergeResourcesResponse
            Dim ReturnData As DataTable
            Try
                mrResponse = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(mrRequest), MergeResourcesResponse)
                ReturnData = mrResponse.ResultData
                ErrorMessage = mrResponse.ErrorMessage

            Catch ex As Exception
                ' On an exception ErrorMessage carries the exception message and the result is
                ' Nothing.
                ErrorMessage = ex.Message
                ReturnData = Nothing

            End Try
            Return ReturnData

        End Function
        Public Shared Function ResourceFileExist(ByVal FileType As UploadResourceType, ByVal FileName As String, ByRef outErrorMessage As String, Optional ByVal AdditionalPathExtension As String = "") As Boolean
            Dim existRequest As New ResourceExistRequest()
            Dim existResponse As ResourceExistResponse = Nothing

            existRequest.ResourceType = FileType
            ' This request carries the folder and the file name in separate fields, unlike the
            ' other requests, which put both into FullRelativeName.
            existRequest.FullRelativeName = AdditionalPathExtension
            existRequest.ResourceName = Path.GetFileName(FileName)
            Try
                existResponse = [Global].App.CurrentDeliveryStrategy.ProcessSync(existRequest)
            Catch ex As Exception
                outErrorMessage = ex.Message
            End Try
            ' outErrorMessage is only written on a failed request or a missing file, never
            ' cleared. If the request threw, the response stays Nothing and the method reports
            ' True.
            If Not existResponse Is Nothing Then
                If existResponse.resourceExist = False Then
                    outErrorMessage = "File " & AdditionalPathExtension & "\" & FileName & " does not exist !"
                End If
                Return existResponse.resourceExist
            Else
                Return True ' assume file exists if there is any problem
            End If

        End Function

        Public Shared Function DeleteServerResources(ByVal ResourcesToBeDeleted As List(Of ServerResource)) As String
            'Returns empty string if successful or error string
            Dim strResult As String
            Dim sb As New Text.StringBuilder
            'Loop to delete resources
            If ResourcesToBeDeleted IsNot Nothing Then
                For Each res As ServerResource In ResourcesToBeDeleted
                    strResult = DeleteFile(FileType:=res.ResourceType, FileName:=res.FileName, AdditionalPathExtension:=res.SubFolder)
                    ' Failures do not stop the loop; each non-empty message becomes one line. A
                    ' Nothing list, or a run where every deletion succeeds, yields an empty
                    ' string.
                    If Not String.IsNullOrWhiteSpace(strResult) Then
                        sb.AppendLine(strResult)
                    End If
                Next
            End If
            'return complete string
            Return sb.ToString

        End Function
    End Class

    <Serializable()>
    Public Class ServerResource
        ''' <summary>
        ''' The constructor takes the subfolder before the file name, the reverse of DeleteFile's
        ''' parameter order.
        ''' </summary>
        Public Sub New(ByVal ResourceType As UploadResourceType, ByVal Subfolder As String, ByVal FileName As String)
            Me.ResourceType = ResourceType
            Me.SubFolder = Subfolder
            Me.FileName = FileName
        End Sub
        Public Property ResourceType As UploadResourceType
        Public Property SubFolder As String
        Public Property FileName As String
    End Class
End Namespace
