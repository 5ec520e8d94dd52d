' Static helpers that move screen files between local folders and the server, each by building a
' publishing request and sending it through [Global].App.CurrentDeliveryStrategy.ProcessSync.
' Uploads read a file named after the screen, with an extension taken from the file type, and
' always ask the server to overwrite. Downloads write each byte array the server returns into the
' target folder as the screen name with a fixed extension, deleting any older file first. The web
' variants set PublishingSource to the web screen or web plugin path, and DownloadFile does the
' per-type work for them, one server call per file type. Every catch block rethrows, so failures
' reach the caller as exceptions while missing input gives False or Nothing.
Imports TIMSS
Imports TIMSS.Client.Implementation
Imports TIMSS.Enumerations.Configuration
Imports TIMSS.Server.BusinessMessages.DataServices
Imports TIMSS.Server.BusinessMessages.PublishingServices
Imports System.IO
Imports Milerel.Logging
Imports Milerel.DataServices.Common

Namespace MiscellaneousServices


    <Serializable()> _
    Public Class PublishingService


#Region "Implementation"

        ''' <summary>
        ''' Returns False for an empty folder or screen name, or when the file is absent, and True
        ''' once the server call returns without an exception; True does not depend on the response
        ''' contents. The path swaps any extension on the screen name for the file type's member
        ''' name, e.g. folder Screens, screen Orders.old and a member named XML give
        ''' Screens\Orders.XML.
        ''' </summary>
        Public Shared Function UploadScreen(ByVal Directory As String, ByVal ScreenName As String, ByVal FileType As ScreenFileType) As Boolean
            Try
                If String.IsNullOrEmpty(Directory) OrElse String.IsNullOrEmpty(ScreenName) Then Return False
                Dim aFullFilePath As String = System.IO.Path.ChangeExtension(System.IO.Path.Combine(Directory, ScreenName), FileType.ToString)
                If System.IO.File.Exists(aFullFilePath) Then
                    Dim objScreenUploadRequest As New ScreenUploadRequest
                    With objScreenUploadRequest
                        .Content = System.IO.File.ReadAllBytes(aFullFilePath)
                        .Overwrite = True
                        .ScreenName = ScreenName
                        .FileType = FileType

                    End With

                    ' CType throws if the delivery strategy hands back a message of another type,
                    ' so that case still surfaces as an exception.
                    Dim objResponse As ScreenUploadResponse = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(objScreenUploadRequest), ScreenUploadResponse)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            Finally
            End Try


        End Function

        ''' <summary>
        ''' Download screen file of specified ScreenName and copy to Download Path
        ''' </summary>
        Public Shared Function DownLoadScreen(ByVal DownloadPath As String, ByVal ScreenName As String) As Boolean
            Try
                If String.IsNullOrEmpty(DownloadPath) OrElse String.IsNullOrEmpty(ScreenName) Then Return False
                ' When the folder does not exist no request is sent and execution falls past this
                ' block, so the function returns its default value False.
                If System.IO.Directory.Exists(DownloadPath) Then

                    ' Target names keep the folder and replace the screen name's extension, e.g.
                    ' folder Out and screen Orders give Out\Orders.TASKS, Out\Orders.XML and
                    ' Out\Orders.Ruleapp.
                    Dim screenTaskPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "TASKS"))
                    Dim screenXMLPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "XML"))
                    Dim screenRULEAPPPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "Ruleapp"))
                    Dim screenRequest As New ScreenDownloadRequest()
                    screenRequest.ScreenName = ScreenName
                    Dim aResponse As ScreenDownloadResponse = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(screenRequest), ScreenDownloadResponse)
                    If Not aResponse Is Nothing Then
                        If Not aResponse.ScreenDefinition Is Nothing Then
                            ' Each part is written only if the server returned it; a part missing
                            ' from the response leaves any existing local file of that kind in
                            ' place.
                            If System.IO.File.Exists(screenXMLPath) Then System.IO.File.Delete(screenXMLPath)
                            System.IO.File.WriteAllBytes(screenXMLPath, aResponse.ScreenDefinition)
                        End If
                        If Not aResponse.TaskDefinition Is Nothing Then
                            If System.IO.File.Exists(screenTaskPath) Then System.IO.File.Delete(screenTaskPath)
                            System.IO.File.WriteAllBytes(screenTaskPath, aResponse.TaskDefinition)
                        End If
                        If Not aResponse.WorkflowRuleApp Is Nothing Then
                            If System.IO.File.Exists(screenRULEAPPPath) Then System.IO.File.Delete(screenRULEAPPPath)
                            System.IO.File.WriteAllBytes(screenRULEAPPPath, aResponse.WorkflowRuleApp)
                        End If
                        ' True means a response arrived, not that any file was written; a response
                        ' with all three parts Nothing still returns True.
                        Return True
                    Else
                        Return False
                    End If

                End If
            Catch ex As Exception
                Throw ex
            Finally
            End Try

        End Function

        ''' <summary>
        ''' Call Screen Information Request with Screen type value
        ''' </summary>
        Public Shared Function GetScreenList(ByVal ScreenType As ConfigurationLayerType, ByVal IncludeHashsum As Boolean) As DataSet
            ' The request leaves PublishingSource unset, unlike GetWebScreenList, so the list
            ' comes from the source the request type uses by default; IncludeHashsum is passed to
            ' the server unchanged.
            Try
                Dim screeninforequest As New ScreenInformationRequest()
                screeninforequest.ScreenType = ScreenType
                screeninforequest.IncludeHashsum = IncludeHashsum
                Dim aResponse As ScreenInformationResponse = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(screeninforequest), ScreenInformationResponse)
                If Not aResponse Is Nothing Then
                    Return aResponse.ScreenInfo
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Throw ex
            Finally
            End Try

        End Function


        ''' <summary>
        ''' Same steps as UploadScreen but tagged with the web screen publishing source; input is
        ''' checked before the Try, and a missing file skips the request and falls through to the
        ''' default return value False.
        ''' </summary>
        Public Shared Function UploadWebScreen(ByVal Directory As String, ByVal ScreenName As String, ByVal FileType As ScreenFileType) As Boolean
            Dim bolIsScreenValid As Boolean = IsScreenValid(Directory, ScreenName)
            If Not bolIsScreenValid Then Return False

            Try
                Dim aFullFilePath As String = System.IO.Path.ChangeExtension(System.IO.Path.Combine(Directory, ScreenName), FileType.ToString)
                If System.IO.File.Exists(aFullFilePath) Then
                    Dim objScreenUploadRequest As New ScreenUploadRequest
                    With objScreenUploadRequest
                        .Content = System.IO.File.ReadAllBytes(aFullFilePath)
                        .Overwrite = True
                        .ScreenName = ScreenName
                        .FileType = FileType
                        .PublishingSource = TIMSS.Server.BusinessMessages.PublishingServices.PublishingSourceType.WebScreenPath
                    End With
                    Dim objResponse As ScreenUploadResponse = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(objScreenUploadRequest), ScreenUploadResponse)
                    Return True
                End If
            Catch ex As Exception
                Throw ex
            Finally
            End Try
        End Function

        ''' <summary>
        ''' Shared worker for the web downloads: sends one download request and writes only the
        ''' single part selected by DownloadFileType. It returns True only when that part came back
        ''' and was written; an empty folder or screen name, a missing folder, no response or an
        ''' absent part all end in False through the function's default return value.
        ''' </summary>
        Protected Shared Function DownloadFile(ByVal DownloadPath As String, ByVal ScreenName As String, ByVal DownloadFileType As PublishingService.FileType) As Boolean
            Dim bolIsScreenValid As Boolean = IsScreenValid(DownloadPath, ScreenName)
            If Not bolIsScreenValid Then Return False

            Try
                If System.IO.Directory.Exists(DownloadPath) Then
                    Dim aScreenDownloadRequest As New ScreenDownloadRequest
                    aScreenDownloadRequest.ScreenName = ScreenName
                    ' Only dll files come from the web plugin path; XML, Tasks, CSS and RULEAPP
                    ' are all fetched from the web screen path.
                    If DownloadFileType = FileType.dll Then
                        aScreenDownloadRequest.PublishingSource = TIMSS.Server.BusinessMessages.PublishingServices.PublishingSourceType.WebPluginPath
                    Else
                        aScreenDownloadRequest.PublishingSource = TIMSS.Server.BusinessMessages.PublishingServices.PublishingSourceType.WebScreenPath
                    End If

                    ' The response is held as the shared base type because the case below decides
                    ' what it really is: the dll case casts it to ScreenDownloadWebDllResponse and
                    ' every other case to ScreenDownloadResponse, and a cast to the wrong type
                    ' throws.
                    Dim aResponse As TIMSS.Messaging.Authentication.MessageWithAccessToken = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(aScreenDownloadRequest), TIMSS.Messaging.Authentication.MessageWithAccessToken)
                    If Not aResponse Is Nothing Then
                        Select Case DownloadFileType
                            Case FileType.XML
                                Dim screenXMLPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "XML"))
                                ' XML, Tasks and CSS accept a non-Nothing array of any length, so
                                ' an empty array still produces a zero-byte file and returns True.
                                If Not CType(aResponse, ScreenDownloadResponse).ScreenDefinition Is Nothing Then
                                    If System.IO.File.Exists(screenXMLPath) Then System.IO.File.Delete(screenXMLPath)
                                    System.IO.File.WriteAllBytes(screenXMLPath, CType(aResponse, ScreenDownloadResponse).ScreenDefinition)
                                    Return True
                                End If

                            Case FileType.Tasks
                                Dim screenTaskPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "TASKS"))
                                If Not CType(aResponse, ScreenDownloadResponse).TaskDefinition Is Nothing Then
                                    If System.IO.File.Exists(screenTaskPath) Then System.IO.File.Delete(screenTaskPath)
                                    System.IO.File.WriteAllBytes(screenTaskPath, CType(aResponse, ScreenDownloadResponse).TaskDefinition)
                                    Return True
                                End If

                            Case FileType.CSS
                                Dim screenCssPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "CSS"))
                                If Not CType(aResponse, ScreenDownloadResponse).CssDefinition Is Nothing Then
                                    If System.IO.File.Exists(screenCssPath) Then System.IO.File.Delete(screenCssPath)
                                    System.IO.File.WriteAllBytes(screenCssPath, CType(aResponse, ScreenDownloadResponse).CssDefinition)
                                    Return True
                                End If

                            Case FileType.dll
                                Dim screenDllPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "dll"))
                                ' The dll and RULEAPP cases also require at least one byte, so an
                                ' empty array writes nothing and the function returns False.
                                If Not CType(aResponse, ScreenDownloadWebDllResponse).DllContent Is Nothing AndAlso CType(aResponse, ScreenDownloadWebDllResponse).DllContent.Length > 0 Then
                                    If System.IO.File.Exists(screenDllPath) Then System.IO.File.Delete(screenDllPath)
                                    System.IO.File.WriteAllBytes(screenDllPath, CType(aResponse, ScreenDownloadWebDllResponse).DllContent)
                                    Return True
                                End If

                            Case FileType.RULEAPP
                                Dim screenRULEAPPPath As String = System.IO.Path.Combine(DownloadPath, System.IO.Path.ChangeExtension(ScreenName, "RULEAPP"))
                                If Not CType(aResponse, ScreenDownloadResponse).WorkflowRuleApp Is Nothing AndAlso CType(aResponse, ScreenDownloadResponse).WorkflowRuleApp.Length > 0 Then
                                    If System.IO.File.Exists(screenRULEAPPPath) Then System.IO.File.Delete(screenRULEAPPPath)
                                    System.IO.File.WriteAllBytes(screenRULEAPPPath, CType(aResponse, ScreenDownloadResponse).WorkflowRuleApp)
                                    Return True
                                End If
                        End Select
                    End If
                End If
            Catch ex As Exception
                Throw ex
            Finally
            End Try
        End Function

        ''' <summary>
        ''' Calls DownloadFile four times, so each part costs a separate server request and each
        ''' file is written independently. The returned value depends only on XML, Tasks and CSS,
        ''' combined with And after all calls have run, e.g. XML and Tasks written but no CSS
        ''' returns False although two files were saved; the RULEAPP file is still fetched and
        ''' written when present.
        ''' </summary>
        Public Shared Function DownLoadWebScreen(ByVal DownloadPath As String, ByVal ScreenName As String) As Boolean
            Dim IsXMLDownloaded As Boolean = DownloadFile(DownloadPath, ScreenName, PublishingService.FileType.XML)
            Dim IsTaskDownloaded As Boolean = DownloadFile(DownloadPath, ScreenName, PublishingService.FileType.Tasks)
            Dim IsCSSDownloaded As Boolean = DownloadFile(DownloadPath, ScreenName, PublishingService.FileType.CSS)
            Dim IsRuleAppDownloaded As Boolean = DownloadFile(DownloadPath, ScreenName, PublishingService.FileType.RULEAPP)
            Return IsXMLDownloaded And IsTaskDownloaded And IsCSSDownloaded
        End Function

        ''' <summary>
        ''' Writes ScreenName.dll into DownloadPath from the web plugin path; False unless a
        ''' non-empty dll came back.
        ''' </summary>
        Public Shared Function DownLoadWebDLL(ByVal DownloadPath As String, ByVal ScreenName As String) As Boolean
            Return DownloadFile(DownloadPath, ScreenName, PublishingService.FileType.dll)
        End Function
        ''' <summary>
        ''' Fetches just the rule app from the web screen path; an empty or missing rule app gives
        ''' False.
        ''' </summary>
        Public Shared Function DownLoadWorkFlowFile(ByVal DownloadPath As String, ByVal ScreenName As String) As Boolean
            Return DownloadFile(DownloadPath, ScreenName, PublishingService.FileType.RULEAPP)
        End Function

        ''' <summary>
        ''' Web screen variant of GetScreenList; when the server sends no response the If is skipped
        ''' and the final Return Nothing applies.
        ''' </summary>
        Public Shared Function GetWebScreenList(ByVal ScreenType As ConfigurationLayerType, ByVal IncludeHashsum As Boolean) As DataSet
            Try
                Dim screeninforequest As New ScreenInformationRequest()
                screeninforequest.ScreenType = ScreenType
                screeninforequest.IncludeHashsum = IncludeHashsum
                screeninforequest.PublishingSource = TIMSS.Server.BusinessMessages.PublishingServices.PublishingSourceType.WebScreenPath
                Dim aResponse As ScreenInformationResponse = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(screeninforequest), ScreenInformationResponse)
                If Not aResponse Is Nothing Then
                    Return aResponse.ScreenInfo
                End If
            Catch ex As Exception
                Throw ex
            Finally
            End Try
            Return Nothing
        End Function


#End Region

#Region "Supporting functions"

        ''' <summary>
        ''' Only rejects Nothing or empty strings; it does not check that the folder or file exists,
        ''' which callers test themselves.
        ''' </summary>
        Private Shared Function IsScreenValid(ByVal Directory As String, ByVal ScreenName As String) As Boolean

            If String.IsNullOrEmpty(Directory) OrElse String.IsNullOrEmpty(ScreenName) Then Return False

            Return True
        End Function

#End Region

#Region "Plugin functions"

        ''' <summary>
        ''' Same upload steps as UploadWebScreen, but the file is published to the web plugin path;
        ''' the extension still comes from the ScreenFileType member name.
        ''' </summary>
        Public Shared Function UploadUserGeneratedDll(ByVal Directory As String, ByVal ScreenName As String, ByVal FileType As ScreenFileType) As Boolean
            Dim bolIsScreenValid As Boolean = IsScreenValid(Directory, ScreenName)
            If Not bolIsScreenValid Then Return False

            Try
                Dim aFullFilePath As String = System.IO.Path.ChangeExtension(System.IO.Path.Combine(Directory, ScreenName), FileType.ToString)
                If System.IO.File.Exists(aFullFilePath) Then
                    Dim objScreenUploadRequest As New ScreenUploadRequest
                    With objScreenUploadRequest
                        .Content = System.IO.File.ReadAllBytes(aFullFilePath)
                        .Overwrite = True
                        .ScreenName = ScreenName
                        .FileType = FileType
                        .PublishingSource = TIMSS.Server.BusinessMessages.PublishingServices.PublishingSourceType.WebPluginPath
                    End With

                    Dim objResponse As ScreenUploadResponse = CType([Global].App.CurrentDeliveryStrategy.ProcessSync(objScreenUploadRequest), ScreenUploadResponse)
                    Return True
                End If
            Catch ex As Exception
                Throw ex
            Finally
            End Try
        End Function

#End Region

#Region "Nested Type: FileType"

        ''' <summary>
        ''' Selects which part DownloadFile writes. The local extensions there are fixed strings,
        ''' not these member names, so renaming a member changes no file name; being Protected, it
        ''' can be passed only from this class and derived classes.
        ''' </summary>
        Protected Enum FileType
            XML
            Tasks
            CSS
            dll
            RULEAPP
        End Enum

#End Region

    End Class

End Namespace
