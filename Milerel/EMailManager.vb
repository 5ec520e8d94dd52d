' Collects the fields of one email as plain strings and, on Send, turns them into a
' SendEmailRequest that is validated and handed synchronously to the application's current
' delivery strategy. Recipient and attachment properties hold semicolon-separated lists, which
' Send splits into address and attachment entries. When the body is HTML and
' EmbedResourceDirectory is set, Send rewrites paths under that directory into cid: references. It
' then attaches the referenced files from that directory, so the directory text produced by the
' setter must match how paths appear in the body. Send either returns True or throws.
Imports System.IO
Imports Milerel.ApplicationServices.Server.Common
Imports Milerel.Contract
Imports TIMSS.Exceptions.EmailAndFax

<Serializable(), _
System.ComponentModel.Bindable(True), _
System.ComponentModel.ListBindable(True)> _
Public Class EmailManager

#Region "Private Members"
    Private _FromEmail As String
    Private _FromName As String
    Private _ReplyTo As String
    Private _To As String
    Private _Cc As String
    Private _Bcc As String
    Private _Attachment As String
    Private _Subject As String
    Private _Body As String
    Private _IsBodyHtml As Boolean
    ''' <summary>
    ''' Starts empty, so embedding stays off until the property is set.
    ''' </summary>
    Private _EmbedResourceDirectory As String = String.Empty
    Private _ActivityId As Long
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Send reads Length of To, Cc, Bcc and Attachment and calls Replace on Body without null
    ''' checks, so these start empty and must stay non-Nothing.
    ''' </summary>
    Public Sub New()
        _FromEmail = String.Empty
        _FromName = String.Empty
        _ReplyTo = String.Empty
        _To = String.Empty
        _Cc = String.Empty
        _Bcc = String.Empty
        _Attachment = String.Empty
        _Subject = String.Empty
        _Body = String.Empty
    End Sub
#End Region

#Region "Public Properties"
    Public Property FromEmail() As String
        Get
            Return _FromEmail
        End Get
        Set(ByVal value As String)
            _FromEmail = value
        End Set
    End Property

    Public Property FromName() As String
        Get
            Return _FromName
        End Get
        Set(ByVal value As String)
            _FromName = value
        End Set
    End Property

    ''' <summary>
    ''' Semicolon-separated list in which each untrimmed entry becomes both the address and the
    ''' display name of one recipient; Cc and Bcc use the same format.
    ''' </summary>
    Public Property [To]() As String
        Get
            Return _To
        End Get
        Set(ByVal value As String)
            _To = value
        End Set
    End Property

    Public Property ReplyTo() As String
        Get
            Return _ReplyTo
        End Get
        Set(ByVal value As String)
            _ReplyTo = value
        End Set
    End Property

    Public Property Cc() As String
        Get
            Return _Cc
        End Get
        Set(ByVal value As String)
            _Cc = value
        End Set
    End Property

    Public Property Bcc() As String
        Get
            Return _Bcc
        End Get
        Set(ByVal value As String)
            _Bcc = value
        End Set
    End Property

    ''' <summary>
    ''' Semicolon-separated file paths, read from disk only when Send runs; a path that does not
    ''' exist is attached with the Nothing that GetBytes returns as its data.
    ''' </summary>
    Public Property Attachment() As String
        Get
            Return _Attachment
        End Get
        Set(ByVal value As String)
            _Attachment = value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(ByVal value As String)
            _Subject = value
        End Set
    End Property

    Public Property Body() As String
        Get
            Return _Body
        End Get
        Set(ByVal value As String)
            _Body = value
        End Set
    End Property

    Public Property IsBodyHtml() As Boolean
        Get
            Return _IsBodyHtml
        End Get
        Set(ByVal value As Boolean)
            _IsBodyHtml = value
        End Set
    End Property

    Public Property ActivityId() As Long
        Get
            Return _ActivityId
        End Get
        Set(ByVal value As Long)
            _ActivityId = value
        End Set
    End Property

    Public Property EmbedResourceDirectory() As String
        Get
            Return _EmbedResourceDirectory
        End Get
        Set(ByVal value As String)
            _EmbedResourceDirectory = value
            ' Trims the value, turns forward slashes into backslashes and ensures one trailing
            ' backslash, so ' C:/img ' becomes 'C:\img\'. The Replace in Send then matches paths
            ' written either way. Empty or Nothing is stored unchanged and turns embedding off.
            If Not String.IsNullOrEmpty(_EmbedResourceDirectory) Then
                _EmbedResourceDirectory = _EmbedResourceDirectory.Trim.Replace("/", "\")
                If Not _EmbedResourceDirectory.EndsWith("\") Then
                    _EmbedResourceDirectory = String.Format("{0}\", _EmbedResourceDirectory)
                End If
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns True on success. A failed validation throws InvalidEmailMessageException and a
    ''' failed delivery throws SendEMailFailureException with the response message, so False is
    ''' never returned.
    ''' </summary>
    Public Overloads Function Send() As Boolean

        ' send this content to queue
        Dim msg As New TIMSS.Server.BusinessMessages.EmailAndFax.SendEmailRequest

        Dim response As TIMSS.Server.BusinessMessages.EmailAndFax.SendEmailResponse

        ' set separate properties
        With msg
            .From.Address = _FromEmail
            .From.DisplayName = _FromName
            .ReplyTo.Address = Me.ReplyTo
            ' Case-sensitive prefix replacement: with directory 'C:\img\', body text
            ' 'C:\img\logo.png' becomes 'cid:logo.png', which the embedding loop below matches to
            ' the file logo.png.
            If IsBodyHtml AndAlso (Not String.IsNullOrEmpty(EmbedResourceDirectory)) Then
                .Body = Me.Body.Replace(EmbedResourceDirectory, "cid:")
            Else
                .Body = Me.Body
            End If

            .Subject = Me.Subject
            .IsBodyHtml = IsBodyHtml
            .ActivityId = ActivityId
        End With

        ' add email to list
        If Me.To.Length > 0 Then
            ' Split keeps every piece between semicolons, blanks included, and each one is added
            ' as given.
            Dim arr As String() = Me.To.Split(New Char() {";"c})
            For Each s As String In arr
                msg.To.Add(New TIMSS.Server.BusinessMessages.EmailAndFax.EmailAddress(s, s))
            Next
        End If

        If Me.Cc.Length > 0 Then
            Dim arr As String() = Me.Cc.Split(New Char() {";"c})
            For Each s As String In arr
                msg.Cc.Add(New TIMSS.Server.BusinessMessages.EmailAndFax.EmailAddress(s, s))
            Next
        End If

        If Me.Bcc.Length > 0 Then
            Dim arr As String() = Me.Bcc.Split(New Char() {";"c})
            For Each s As String In arr
                msg.Bcc.Add(New TIMSS.Server.BusinessMessages.EmailAndFax.EmailAddress(s, s))
            Next
        End If

        If Me.Attachment.Length > 0 Then
            Dim arr As String() = Me.Attachment.Split(New Char() {";"c})
            For Each s As String In arr
                msg.Attachments.Add(New TIMSS.Server.BusinessMessages.EmailAndFax.EmailAttachment(s, GetBytes(s)))
            Next
        End If

        ' Runs after the body rewrite, so it searches for the cid: form. Only files directly in
        ' the directory are considered. A file is attached, with the extra True argument, only
        ' when 'cid:' followed by its name occurs in the body; other files are skipped.
        If IsBodyHtml AndAlso (Not String.IsNullOrEmpty(EmbedResourceDirectory)) Then

            Dim dirInfo As New DirectoryInfo(EmbedResourceDirectory)
            For Each fileInfo As FileInfo In dirInfo.GetFiles
                If (msg.Body.IndexOf(String.Format("cid:{0}", fileInfo.Name))) > -1 Then
                    msg.Attachments.Add(New TIMSS.Server.BusinessMessages.EmailAndFax.EmailAttachment(fileInfo.ToString, GetBytes(fileInfo.FullName), True))
                End If
            Next
        End If

        ' do validation against the message
        If msg.Validate() Then
            ' ProcessSync waits for the delivery strategy's response, and its Success flag decides
            ' between returning and throwing.
            response = [Global].App.CurrentDeliveryStrategy.ProcessSync(msg)
            If Not response.Success Then
                Throw New SendEMailFailureException(response.Message)
            End If
        Else
            Throw New InvalidEmailMessageException
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reads the whole file into memory and returns Nothing, rather than throwing, when the path
    ''' does not exist.
    ''' </summary>
    Private Function GetBytes(ByVal FilePath As String) As Byte()
        Dim Data As Byte() = Nothing
        If System.IO.File.Exists(FilePath) Then
            Data = System.IO.File.ReadAllBytes(FilePath)
        End If
        Return Data
    End Function

End Class
