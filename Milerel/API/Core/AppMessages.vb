' Looks up message text by subsystem and message id for the current language and application, and
' fills numbered placeholders. GetMessage loads the whole APP_MESSAGE_TEXT table into a shared
' DataTable on first use and the APP_Application table on the first application lookup, then
' filters both in memory, and both caches are kept for the process.
' GetAppMessageAndTitleFromAppMessage instead queries APP_MESSAGE on every call for a long text
' and title. Both try App.Context.Language first and fall back to EN-US, and load failures are
' rethrown wrapped, with the two cached loads also logging them.
Imports Milerel.Logging
Imports System.Text
Imports Milerel.APIMessageViewer

Namespace API.Core
''' <summary>
''' AppMessages includes all functions neccessary to load and retrieve messages from the APP_MESSAGES table.  This is a singleton class.
''' </summary>
<Serializable()> _
Public Class AppMessages

#Region " Class Variables "
  <CLSCompliant(False)> _
  Protected _Subsystem As String
  <CLSCompliant(False)> _
  Protected _MessageId As Integer
  <CLSCompliant(False)> _
  Protected _Message As String
  <CLSCompliant(False)> _
  Protected _Parameters() As String

  ''' <summary>
  ''' Set lazily by CreateInstance, so every later call returns the same object.
  ''' </summary>
  Private Shared _Instance As AppMessages
  ''' <summary>
  ''' Filled only by LoadMessages, which runs only while this is Nothing, so rows added to the table
  ''' afterwards are not seen by this class.
  ''' </summary>
  Private Shared _Data As DataTable
  ''' <summary>
  ''' Filled by LoadApplicationList on the first GetApplicationId call and reused after that.
  ''' </summary>
  Private Shared _ApplicationIdList As DataTable
  Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructor "
  ''' <summary>
  ''' Protected so that outside callers go through CreateInstance, while subclasses can still
  ''' construct.
  ''' </summary>
  Protected Sub New()

  End Sub


#End Region

#Region " Public Methods "
  Public Shared Function CreateInstance() As AppMessages
    If _Instance Is Nothing Then
      _Instance = New AppMessages
    End If
    Return _Instance
  End Function

#End Region

#Region " Private Methods "


  ''' <summary>
  ''' The id comes from the row whose application_name matches the enum's name, or else the first
  ''' row with default_flag 'Y', or else 1.
  ''' </summary>
  Private Shared Function GetApplicationId(ByVal pApplication As TIMSS.Enumerations.ApplicationName) As Integer
    Try
      If _ApplicationIdList Is Nothing Then
        LoadApplicationList()
      End If
      Dim approws() As DataRow

      Dim iApp As Integer
      approws = _ApplicationIdList.Select("application_name = " & TIMSS.Common.Functions.QuoteString(pApplication.ToString))
      If approws.Length > 0 Then
        iApp = approws(0).Item("application_id")
      Else
        approws = _ApplicationIdList.Select("default_flag = 'Y' ")
        If approws.Length > 0 Then
          iApp = approws(0).Item("application_id")
        Else
          'default to General Application
          iApp = 1
        End If
      End If

      Return iApp
    Catch ex As Exception
      Throw ex
    End Try
  End Function


  Private Shared Sub LoadApplicationList()
    Dim sql As New StringBuilder
    sql.Append("select * from APP_Application")

    Dim requests As TIMSS.Interfaces.IRequestSet = New Milerel.DataAccess.RequestSet
    requests.Add(New Milerel.DataAccess.SimpleRequest("APP_Application", sql.ToString, Nothing))

    Dim result As TIMSS.Interfaces.IResultSet
    Dim ds As DataSet

    Try
      result = App.GetData(New BusinessContext, requests)
      ds = result.Unpack()
      _ApplicationIdList = ds.Tables(0)
    Catch ex As Exception
      _logger.Error($"Unable to read the APP_Application table {Environment.NewLine}", ex)
      Throw New Exception("Unable to read the APP_Application table", ex)
    End Try
  End Sub


  ''' <summary>
  ''' Gets a formatted message based on the Subsystem and MessageId
  ''' </summary>
  Public Shared Function GetMessage(ByVal Subsystem As String, ByVal MessageId As Integer, ByVal ParamArray Parameters() As String) As String
    _logger.Debug("Executing API.Core.AppMessages.GetMessage")
    Dim language As String
    Dim application As Integer
    Dim rows() As DataRow
    Dim filter As String
    Dim message As String

    If _Data Is Nothing Then
      LoadMessages()
    End If
    language = App.Context.Language
    application = GetApplicationId(App.ApplicationName)
    ' Subsystem, message id, language and application id must all match, and the first matching
    ' row wins.
    filter = String.Format("SUBSYSTEM='{0}' and MESSAGE_ID={1} and LANGUAGE='{2}' and APPLICATION_ID={3} ", Subsystem, MessageId, App.Context.Language, application)
    rows = _Data.Select(filter)

    ' The fallback filter drops APPLICATION_ID, so an EN-US row from any application can match.
    If rows.Length = 0 Then
      'if nothing returned for language-specific message then get the EN (US) version
      filter = String.Format("SUBSYSTEM='{0}' and MESSAGE_ID={1} and LANGUAGE='{2}'", Subsystem, MessageId, "EN-US")
      rows = _Data.Select(filter)
      If rows.Length = 0 Then
        'if still nothing then blank the message
        message = ""
      Else
        message = rows(0)("MESSAGE_TEXT")
      End If
    Else
      message = rows(0)("MESSAGE_TEXT")
    End If

    ' With no row found, the parameters are joined by spaces, so ("Order", "42") gives "Order 42".
    If message = "" Then
      Return String.Join(" ", Parameters)
    Else
      Return FormatMessage(message, Parameters)
    End If
  End Function

  ''' <summary>
  ''' Gets a Long message or Message Title based on the Subsystem and MessageId
  ''' </summary>
  Public Shared Function GetAppMessageAndTitleFromAppMessage(ByVal Subsystem As String, ByVal MessageId As Integer) As ArrayList
    _logger.Debug("Executing API.Core.AppMessages.GetAppMessageAndTitleFromAppMessage")
    Dim longMessage As String = String.Empty
    Dim messageTitle As String = String.Empty
    Dim message As ArrayList = Nothing
    Dim appmessage As DataTable = Nothing

    ' Unlike GetMessage, this hits the database on every call.
    appmessage = LoadAppMessages(Subsystem, MessageId.ToString, App.Context.Language)

    If appmessage IsNot Nothing Then
      If appmessage.Rows.Count = 0 Then
        appmessage = Nothing
        appmessage = LoadAppMessages(Subsystem, MessageId.ToString, "EN-US")
        If appmessage.Rows.Count = 0 Then
          message = Nothing
        Else
          longMessage = appmessage.Rows(0)("LONG_MESSAGE_TEXT").ToString
          messageTitle = appmessage.Rows(0)("MESSAGE_TITLE").ToString
        End If

      Else
        longMessage = appmessage.Rows(0)("LONG_MESSAGE_TEXT").ToString
        messageTitle = appmessage.Rows(0)("MESSAGE_TITLE").ToString
      End If
      ' This is reached whenever the first query returns a table, so having no row in either
      ' language, or an empty long text or title, yields an empty list; Nothing comes back only
      ' when the first query returns Nothing.
      message = New ArrayList

      If Not String.IsNullOrEmpty(longMessage) AndAlso Not String.IsNullOrEmpty(messageTitle) Then
        message.Add(longMessage)
        message.Add(messageTitle)
      End If

    End If
    Return message

  End Function

  Private Shared Sub LoadMessages()
    Dim sql As New StringBuilder
    sql.Append("select * from APP_MESSAGE_TEXT")

    Dim requests As TIMSS.Interfaces.IRequestSet = New Milerel.DataAccess.RequestSet
    requests.Add(New Milerel.DataAccess.SimpleRequest("Messages", sql.ToString, Nothing))

    Dim result As TIMSS.Interfaces.IResultSet
    Dim ds As DataSet

    Try
      result = App.GetData(New BusinessContext, requests)
      ds = result.Unpack()
      _Data = ds.Tables(0)
    Catch ex As Exception
      _logger.Error($"Unable to read the APP_MESSAGE_TEXT table {Environment.NewLine}", ex)
      Throw New Exception("Unable to read the APP_MESSAGE_TEXT table", ex)
    End Try

  End Sub

  ''' <summary>
  ''' The WHERE clause is built by concatenation, with single quotes doubled in subsystem and
  ''' language; the message id goes in unquoted and, from the caller above, is the text of an
  ''' Integer.
  ''' </summary>
  Private Shared Function LoadAppMessages(sSubSystem As String, sMessageId As String, sLanguage As String) As DataTable

    Dim sql As New StringBuilder
    sql.Append("select LONG_MESSAGE_TEXT,MESSAGE_TITLE  from APP_MESSAGE WHERE " &
               "SUBSYSTEM = '" & If(sSubSystem, "").Replace("'", "''") & "' AND LANGUAGE = '" & If(sLanguage, "").Replace("'", "''") & "' AND MESSAGE_ID =  " & sMessageId & " ")

    Dim requests As TIMSS.Interfaces.IRequestSet = New Milerel.DataAccess.RequestSet
    requests.Add(New Milerel.DataAccess.SimpleRequest("Messages", sql.ToString, Nothing))
    Dim ds As DataSet
    Dim result As TIMSS.Interfaces.IResultSet
    Try
      result = App.GetData(New BusinessContext, requests)
      ds = result.Unpack()
      Return ds.Tables(0)
    Catch ex As Exception
      Throw New Exception("Unable to read the APP_MESSAGE table", ex)
    End Try
  End Function

  ''' <summary>
  ''' Replaces each subsequent "#x#" in the given Message with each value in Values.
  ''' </summary>
  Private Shared Function FormatMessage(ByVal Message As String, ByVal ParamArray Values() As String) As String
    ' Nothing values are skipped without advancing Index. For "Order #1# for #2#" with ("A",
    ' Nothing, "B"), the result is "Order A for B".
    Dim Index As Integer = 0
    For Each Value As Object In Values
      If Value IsNot Nothing Then
        Index += 1
        ' Each $ is doubled because Regex.Replace reads $ in a replacement string as a
        ' substitution reference.
        Message = System.Text.RegularExpressions.Regex.Replace(Message, "#" & CStr(Index) & "#", CStr(Value).Replace("$", "$$"))
      End If
    Next
    Return Message
  End Function

#End Region

End Class
End Namespace
