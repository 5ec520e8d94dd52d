' Loads a business-rule XML document from the executing assembly's directory on demand and keeps
' it in shared state for all callers. The file name is built from the configured
' "CustomFileExtension". After the first successful load, a file watcher clears the held document
' whenever the file changes, so the next GetBusinessRule call reads it again. If no extension is
' configured, the class stops trying and returns Nothing from then on.
Imports Milerel.Logging
Imports System.IO
Imports System.Xml.Linq
Imports TIMSS.Configuration

Namespace CacheStore
<Serializable()>
Public Class CachedBusinessRule
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Private Shared ReadOnly _loadLock As New Object()
    Private Shared _filePath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    Private Shared _fileName As String = String.Empty
    Private Shared _watcher As FileSystemWatcher = Nothing
    Private Shared _businessRule As XDocument = Nothing
    ''' <summary>
    ''' Set only when the extension setting is empty and never reset, so later configuration changes
    ''' are not picked up.
    ''' </summary>
    Private Shared _businessRulesNotDefined As Boolean = False

    Public Shared Function GetBusinessRule() As XDocument
        ' The check runs before taking the lock; while the document is held, callers read it
        ' without locking.
        If _businessRule Is Nothing AndAlso Not _businessRulesNotDefined Then
            SyncLock _loadLock
                LoadBusinessRule()
            End SyncLock
        End If
        Return _businessRule
    End Function

    Private Shared Sub LoadBusinessRule()
        Try
            _logger.Debug("In CachedBusinessRule.LoadBusinessRule")
            Dim customFileExtension As String = Settings.GetStringValue("Designer", "BusinessRules", "CustomFileExtension")
            If String.IsNullOrEmpty(customFileExtension) Then
                _logger.Debug("BusinessRules Custom File Extension not found in config file")
                _businessRulesNotDefined = True
                Return
            End If
            ' An extension of "Custom" gives "Milerel.Data.Model.BusinessRules.Custom.XML".
            _fileName = String.Format("Milerel.Data.Model.BusinessRules.{0}.XML", customFileExtension)
            ' A missing file leaves both the document and the flag unset, so every later call
            ' tries the load again.
            If Not File.Exists(Path.Combine(_filePath, _fileName)) Then
                _logger.[Error]("File not found. " & Path.Combine(_filePath, _fileName))
                Return
            End If
            _businessRule = XDocument.Load(Path.Combine(_filePath, _fileName))
            ' Created once, on the first successful load; it watches the file name chosen during
            ' that load.
            If _watcher Is Nothing Then
                EnableBusinessRuleFileWatcher()
            End If
        Catch ex As Exception
            _logger.[Error]("Error in CachedBusinessRule.LoadBusinessRule", ex)
            ' Errors are logged and then rethrown to the caller of GetBusinessRule.
            Throw
        End Try
    End Sub

    Private Shared Sub EnableBusinessRuleFileWatcher()
        _logger.Debug("In CachedBusinessRule.EnableBusinessRuleFileWatcher: Enabling file watcher")
        _watcher = New FileSystemWatcher(_filePath, _fileName)
        AddHandler _watcher.Changed, New FileSystemEventHandler(AddressOf OnFileChanged)
        _watcher.EnableRaisingEvents = True
    End Sub

    ''' <summary>
    ''' Raised on the watcher's thread; it only drops the cached document and leaves reloading to
    ''' the next GetBusinessRule call.
    ''' </summary>
    Public Shared Sub OnFileChanged(source As Object, e As FileSystemEventArgs)
        _logger.Debug("File changed: " & e.FullPath & " change type: " & e.ChangeType)
        _businessRule = Nothing
    End Sub
End Class
End Namespace
