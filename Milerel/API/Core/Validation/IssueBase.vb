' Builds validation issues whose message, friendly message, severity, allowed responses and
' additional-info slots come from an XML metadata file, looked up by the issue's unique id. A
' constructor records the key, the property name and the business object.
' ReadIssueMetaDataFromFile then loads the file once into a shared XmlDocument, finds the matching
' ValidationIssue node, formats its texts with the caller's parameters, and fills the severity,
' the IssueResponseCollection and the additional-info dictionary. IssueResponse holds one answer
' value with its description and reference. IssueResponseCollection keeps answers unique by
' case-insensitive value and tracks the selected and default answers by index.
Imports System.Xml
Imports Milerel.Core.BusinessObject
Imports Milerel.Logging

Namespace API.Core.Validation

    <Serializable>
    Public Class IssueBase

        ''' <summary>
        ''' Dictionary key for the caller's default data. SetAdditionalInfos creates this entry
        ''' whenever the issue's metadata has an AdditionalInfos node, and the key-less get and set
        ''' overloads and the JSON export all read or write it.
        ''' </summary>
        Public Const C_DEFAULT_DATA_KEY As String = "VALIDATION_ISSUE_DEFAULT_DATA_COLLECTION"

#Region " Private Properties "
        ''' <summary>
        ''' Parsed metadata shared by every instance. It stays Nothing until a construction finds
        ''' the configured file, and after that each construction reads from memory without touching
        ''' the disk.
        ''' </summary>
        Private Shared _validationIssuesMetaData As XmlDocument
        Private ReadOnly _uniqueIssueKey As String
        Private _caption, _message As String
        Private _severity As IssueSeverityEnum
        Private _responseRequired As Boolean
        ''' <summary>
        ''' The business object given to the constructor; the same object is also passed as the
        ''' reference of each IssueResponse built from the metadata.
        ''' </summary>
        Private _reference As Object
        Private _responses As IssueResponseCollection
        Private _parentGuid As String
        Private _propertyName As String
        Private _friendlyMessage As String

        ''' <summary>
        ''' Entries are created only by SetAdditionalInfos during construction, so the public
        ''' setters can change existing values but never add keys.
        ''' </summary>
        Dim _additionalInfos As New Dictionary(Of String, Object)
        Private Shared _syncroot As Object = New Object
        Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructor "
        ''' <summary>
        ''' Passes Nothing as the property name and no parameters, so the issue key ends with an
        ''' empty third part and the metadata texts are used unformatted.
        ''' </summary>
        Public Sub New(ByVal uniqueIssueKey As String, _
                ByVal businessObject As BusinessObject)
            Me.New(uniqueIssueKey, businessObject, Nothing)
        End Sub

        ''' <summary>
        ''' Parameters fill the numbered placeholders of the metadata texts. Without a business
        ''' object the parent guid is set to an empty string.
        ''' </summary>
        Public Sub New(ByVal uniqueIssueKey As String, _
                ByVal businessObject As BusinessObject, _
                ByVal PropertyName As String, _
                ByVal ParamArray parameters As String())
            _uniqueIssueKey = uniqueIssueKey
            _propertyName = PropertyName
            If (businessObject IsNot Nothing) Then
                _parentGuid = businessObject.Guid
            Else
                _parentGuid = String.Empty
            End If
            _severity = Severity
            _reference = businessObject
            ' Runs last because it replaces _severity with the value from the metadata's
            ' ValidationType and builds the responses from the stored business object.
            ReadIssueMetaDataFromFile(uniqueIssueKey, businessObject, parameters)
        End Sub

        ''' <summary>
        ''' Values in additionalInfos are matched to metadata slots by their Name attributes.
        ''' Without a business object _parentGuid stays Nothing, which the ParentGuid getter reports
        ''' as an empty string.
        ''' </summary>
        Public Sub New(ByVal uniqueIssueKey As String, _
                ByVal businessObject As BusinessObject, _
                ByVal PropertyName As String, _
                ByVal parameters As String(), _
                ByVal additionalInfos As Hashtable)
            _uniqueIssueKey = uniqueIssueKey
            _propertyName = PropertyName
            If (businessObject IsNot Nothing) Then
                _parentGuid = businessObject.Guid
            End If
            _severity = Severity
            _reference = businessObject
            ReadIssueMetaDataFromFile(uniqueIssueKey, businessObject, parameters, additionalInfos)
        End Sub

#End Region

#Region " Issue List "

        Private Sub ReadIssueMetaDataFromFile(ByVal uniqueKey As String, _
                                      ByVal boReference As BusinessObject, ByVal parameters() As String, Optional ByVal additionalInfos As Hashtable = Nothing)
            Dim xpath As String

            ' When no file can be loaded, the document stays Nothing, so each later construction
            ' repeats the path lookup and logs again.
            If _validationIssuesMetaData Is Nothing Then
                Dim fileName As String
                ' read the meta data into memory for quicker access
                fileName = GetValidationIssuesXmlFilePath()
                CacheValidationIssuesMetaData(fileName)
            End If
            If Not _validationIssuesMetaData Is Nothing Then
                ' Selects by the text of the UniqueId child. For example, key "REQ_NAME" gives
                ' /ValidationIssues/ValidationIssue[UniqueId='REQ_NAME'].
                xpath = String.Format("/ValidationIssues/ValidationIssue[UniqueId='{0}']", uniqueKey)
                Dim issueNode As XmlNode = _validationIssuesMetaData.SelectSingleNode(xpath)
                ' Without parameters the texts are copied as written, so literal braces survive.
                ' With parameters String.Format substitutes them, e.g. "Field {0} is required"
                ' with {"Name"} gives "Field Name is required".
                If parameters Is Nothing OrElse parameters.Length = 0 Then
                    _message = GetXmlNodeText(issueNode, "Message")
                    _friendlyMessage = GetXmlNodeText(issueNode, "FriendlyMessage")
                Else
                    Try
                        _message = String.Format(GetXmlNodeText(issueNode, "Message"), parameters)
                        _friendlyMessage = String.Format(GetXmlNodeText(issueNode, "FriendlyMessage"), parameters)
                    Catch fex As FormatException
                        _logger.Error(String.Format("A validation message is defined to used replaceable parameters but an insufficient " & _
                                                    "# of parameters were passed in the parameters() array " & _
                                                    "Parameters() array count={0}. Message Unique ID: {1}", parameters.Count, uniqueKey), fex)
                    End Try
                End If
                Dim validationType As String = GetXmlNodeText(issueNode, "ValidationType")

                SetIssueSeverity(validationType)
                Dim serverResponses As Dictionary(Of String, String) = GetXmlNodeResponses(issueNode)
                SetIssueResponses(serverResponses, boReference)

                ' set additional infos
                SetAdditionalInfos(issueNode, additionalInfos)
            End If
        End Sub

        ''' <summary>
        ''' Resolves the configured relative path against the application base directory;
        ''' GetFullPath normalises segments such as "..". The path is returned only when the file
        ''' exists. Otherwise the result is an empty string, and a configured but missing file is
        ''' logged.
        ''' </summary>
        Private Function GetValidationIssuesXmlFilePath() As String
            Dim configuredPath As String = TIMSS.Configuration.Settings.GetStringValue("Designer", "GeneratedValidationIssuesXmlPath", "RelativePath")
            If Not String.IsNullOrEmpty(configuredPath) Then
                Dim fileName As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, configuredPath))
                If IO.File.Exists(fileName) Then
                    Return fileName
                Else
                    _logger.Error("IssueBase: GetValidationIssuesXmlFilePath: Validation Issues file path is not valid: " & fileName)
                End If

            End If

            Return String.Empty
        End Function

        ''' <summary>
        ''' An empty file name fails File.Exists and is logged as missing. The outer Nothing check
        ''' lets callers skip the lock once the document is cached.
        ''' </summary>
        Private Sub CacheValidationIssuesMetaData(ByVal fileName As String)
            If System.IO.File.Exists(fileName) Then
                If _validationIssuesMetaData Is Nothing Then
                    ' The lock makes concurrent loads run one at a time, and the Nothing check is
                    ' repeated inside it so the file is loaded only once. The document is shared
                    ' only after it has loaded completely.
                    SyncLock _syncroot
                        If _validationIssuesMetaData Is Nothing Then
                            Dim document As New XmlDocument
                            document.Load(fileName)
                            _validationIssuesMetaData = document
                            _logger.Debug(String.Format("Loaded Validation issues meta data file {0} into cache", fileName))
                        End If
                    End SyncLock
                End If
            Else
                _logger.Error(String.Format("Unable to load the validation isssues meta data file: {0}. The file does not exist.", fileName))
            End If
        End Sub

        ''' <summary>
        ''' ResponseRequired becomes True when the metadata lists at least one response. Add merges
        ''' entries by case-insensitive value, so a later entry with the same value replaces an
        ''' earlier one.
        ''' </summary>
        Private Sub SetIssueResponses(ByVal input As Dictionary(Of String, String), ByVal boReference As Object)
            _responseRequired = (input.Count > 0)
            If _responses Is Nothing Then
                _responses = New IssueResponseCollection
            End If
            For Each response As KeyValuePair(Of String, String) In input
                _responses.Add(New IssueResponse(response.Key, boReference, response.Value))
            Next
        End Sub

        ''' <summary>
        ''' Matching ignores case, so "warning" gives Warning. An empty or unrecognised
        ''' ValidationType falls back to Error.
        ''' </summary>
        Private Sub SetIssueSeverity(ByVal input As String)
            Select Case input.ToUpper
                Case "QUESTION"
                    _severity = IssueSeverityEnum.Question
                Case "INFORMATION"
                    _severity = IssueSeverityEnum.Information
                Case "ERROR"
                    _severity = IssueSeverityEnum.Error
                Case "WARNING"
                    _severity = IssueSeverityEnum.Warning
                Case Else
                    _severity = IssueSeverityEnum.Error
            End Select
        End Sub

        ''' <summary>
        ''' Returns an empty string for a missing child or empty text, so message fields and
        ''' ValidationType never get Nothing from here.
        ''' </summary>
        Private Function GetXmlNodeText(ByVal input As XmlNode, ByVal nodeName As String) As String
            Dim descNode As XmlNode = input.SelectSingleNode(nodeName)
            If Not descNode Is Nothing AndAlso Not String.IsNullOrEmpty(descNode.InnerText) Then
                Return descNode.InnerText
            End If
            Return String.Empty
        End Function

        ''' <summary>
        ''' Each child of Responses supplies a Value attribute as the key and a DisplayDescription
        ''' attribute as the text. The dictionary is case-sensitive, so an exact duplicate Value
        ''' throws ArgumentException. "Yes" and "YES" both pass here but collapse into one entry in
        ''' the response collection.
        ''' </summary>
        Private Function GetXmlNodeResponses(ByVal input As XmlNode) As Dictionary(Of String, String)
            Dim responses As New Dictionary(Of String, String)
            Dim responsesNode As XmlNode = input.SelectSingleNode("Responses")
            If Not responsesNode Is Nothing Then
                For Each reponseNode As XmlNode In responsesNode.ChildNodes
                    responses.Add(reponseNode.Attributes("Value").Value, reponseNode.Attributes("DisplayDescription").Value)
                Next
            End If
            Return responses
        End Function
#End Region

#Region " Public Properties "

        Public ReadOnly Property PropertyName As String
            Get
                Return _propertyName
            End Get
        End Property

        ''' <summary>
        ''' Gets the issues unique id
        ''' </summary>
        Public ReadOnly Property UniqueIssueKey As String
            Get
                Return _uniqueIssueKey
            End Get
        End Property

        ''' <summary>
        ''' Get/sets the guid of the bo attached to this validation issue
        ''' </summary>
        Public Property ParentGuid As String
            Get
                ' The field can be Nothing after the additionalInfos constructor or the setter,
                ' and callers such as Key then see an empty string.
                If _parentGuid Is Nothing Then
                    Return String.Empty
                Else
                    Return _parentGuid
                End If
            End Get
            Set(value As String)
                _parentGuid = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the parent's key for storing the validation issue
        ''' </summary>
        Public Shared Function GetBusinessObjectKey(ByVal businessObject As BusinessObject) As String
            ' Uses ObjectUniqueId, not the Guid that issue keys are built from.
            Return businessObject.ObjectUniqueId.ToString()
        End Function


        ''' <summary>
        ''' Gets the issues unique key
        ''' </summary>
        Public Shared Function GetIssueKey(ByVal uniqueIssueKey As String, Optional ByVal businessObject As BusinessObject = Nothing, _
               Optional ByVal PropertyName As String = Nothing) As String
            ' Produces the same "parent:issue:property" format as the Key property, so a caller
            ' can compute an issue's key without constructing the issue.
            Dim parentGuid As String
            If businessObject IsNot Nothing Then
                parentGuid = businessObject.Guid
            Else
                parentGuid = String.Empty
            End If
            Return String.Format("{0}:{1}:{2}", parentGuid, uniqueIssueKey, PropertyName)
        End Function

        Public Overridable ReadOnly Property Key As String
            Get
                ' Example: guid "ab12", issue key "REQ_NAME" and no property name give
                ' "ab12:REQ_NAME:".
                Return String.Format("{0}:{1}:{2}", Me.ParentGuid, _uniqueIssueKey, _propertyName)
            End Get
        End Property

        Public Overridable Property Caption As String
            Get
                ' In VB, comparing with "" is also true for Nothing, so an unset caption shows the
                ' severity name, e.g. "Warning".
                If _caption = "" Then
                    Return _severity.ToString
                End If
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
            End Set
        End Property
        Public Overridable ReadOnly Property Message As String
            Get
                Return _message
            End Get
        End Property

        Public ReadOnly Property Severity As IssueSeverityEnum
            Get
                Return _severity
            End Get
        End Property

        Public Overridable ReadOnly Property Reference As Object
            Get
                Return _reference
            End Get
        End Property

        Public Overridable ReadOnly Property Responses As IssueResponseCollection
            Get
                Return _responses
            End Get
        End Property
        Public Overridable ReadOnly Property Response As IssueResponse
            Get
                ' When nothing is selected, SelectedResponse is Nothing, because index -1 falls
                ' outside the integer indexer's range. A new None response is then returned.
                If Responses.SelectedResponse Is Nothing Then
                    Return IssueResponse.Empty
                Else
                    Return Responses.SelectedResponse
                End If
            End Get
        End Property

        Public Overridable ReadOnly Property ResponseRequired As Boolean
            Get
                Return _responseRequired
            End Get
        End Property

        ''' <summary>
        ''' True once any response has been selected in the collection, until ResetResponded or
        ''' removal of the selected entry clears it.
        ''' </summary>
        Public ReadOnly Property Responded As Boolean
            Get
                Return Responses.Responded
            End Get
        End Property

        Public ReadOnly Property FriendlyMessage As String
            Get
                Return _friendlyMessage
            End Get
        End Property

#End Region

#Region " Addtional Info "

        ''' <summary>
        ''' True only if the issue's metadata declared an AdditionalInfos node, because the default
        ''' slot is created in that case.
        ''' </summary>
        Public Function IsAdditionalInfoExists() As Boolean
            Return (_additionalInfos.Count > 0)
        End Function

        ''' <summary>
        ''' Stores the value under the default data key, which must already exist.
        ''' </summary>
        Public Sub SetAdditionalInfoValue(Of T)(defaultData As T)
            SetAdditionalInfoValue(Of T)(IssueBase.C_DEFAULT_DATA_KEY, defaultData)
        End Sub

        ''' <summary>
        ''' Replaces the value only for a key that the metadata declared. An undeclared key throws
        ''' instead of adding an entry.
        ''' </summary>
        Public Sub SetAdditionalInfoValue(Of T)(ByVal additionalInfoKey As String, ByVal value As T)
            If _additionalInfos.ContainsKey(additionalInfoKey) Then
                _additionalInfos(additionalInfoKey) = value
            Else
                Throw New Exception("Additional Info Key is not exists.")
            End If
        End Sub

        ''' <summary>
        ''' Serialises the default data entry; a Nothing value becomes "null". An issue without the
        ''' default slot throws.
        ''' </summary>
        Public Function GetAdditionalInfoValueInJson() As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(GetAdditionalInfoValue(Of Object)(IssueBase.C_DEFAULT_DATA_KEY))
        End Function

        Public Function GetAdditionalInfoValue(Of T)() As T
            Return GetAdditionalInfoValue(Of T)(IssueBase.C_DEFAULT_DATA_KEY)
        End Function

        ''' <summary>
        ''' CType turns a stored Nothing into the default of T, e.g. 0 for Integer. A stored value
        ''' of another type raises InvalidCastException. A missing key throws, and the catch
        ''' rethrows the original exception unchanged.
        ''' </summary>
        Public Function GetAdditionalInfoValue(Of T)(ByVal additionalInfoKey As String) As T
            Dim result As Object = Nothing

            Try
                If _additionalInfos.TryGetValue(additionalInfoKey, result) Then
                    If result IsNot Nothing Then
                        Return CType(result, T)
                    Else
                        Return CType(result, T)
                    End If
                End If
                Throw New Exception("Additional Info Key is not exists.")
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Creates the default slot and one slot per child element that has a Name attribute. Each
        ''' slot takes the caller's value for that name or Nothing. Hashtable keys that the metadata
        ''' does not declare are ignored. Dictionary.Add throws if a name repeats, including a child
        ''' named like the default key.
        ''' </summary>
        Private Sub SetAdditionalInfos(input As XmlNode, additionalInfos As Hashtable)
            Dim addtionalInfosNode As XmlNode = input.SelectSingleNode("AdditionalInfos")

            If addtionalInfosNode IsNot Nothing Then

                If additionalInfos IsNot Nothing AndAlso additionalInfos.ContainsKey(C_DEFAULT_DATA_KEY) Then
                    ' set default data
                    _additionalInfos.Add(C_DEFAULT_DATA_KEY, additionalInfos(C_DEFAULT_DATA_KEY))
                Else
                    _additionalInfos.Add(C_DEFAULT_DATA_KEY, Nothing)
                End If

                For Each node As XmlElement In addtionalInfosNode.ChildNodes

                    If node.HasAttribute("Name") Then
                        Dim nodeName = node.GetAttribute("Name")

                        If additionalInfos IsNot Nothing AndAlso additionalInfos.ContainsKey(nodeName) Then
                            _additionalInfos.Add(nodeName, additionalInfos(nodeName))
                        Else
                            _additionalInfos.Add(nodeName, Nothing)
                        End If
                    End If
                Next
            End If
        End Sub
#End Region

#Region " Helper "

        Private Function ToBoolean(ByVal Value As String, Optional ByVal DefaultValue As Boolean = False) As Boolean
            If Value = "" Then
                Return DefaultValue
            End If
            Select Case Value.ToLower
                Case "true", "t", "yes", "y", "1"
                    Return True
                Case Else
                    Return False
            End Select
        End Function
#End Region


    End Class


    <Serializable>
    Public Class IssueEventArgs
        Private _Issue As IssueBase
        Public Sub New(ByVal Issue As IssueBase)
            _Issue = Issue
        End Sub
        Public ReadOnly Property Issue() As IssueBase
            Get
                Return _Issue
            End Get
        End Property
    End Class


    <Serializable>
    Public Class IssueResponse
        Private _Value As String
        Private _Reference As Object
        Private _Description As String
        ''' <summary>
        ''' Enum overloads store the member's name as the value, e.g. StandardResponseEnum.None
        ''' becomes "None", so string and enum responses compare alike.
        ''' </summary>
        Public Sub New(ByVal Value As StandardResponseEnum)
            Me.New(System.Enum.GetName(GetType(StandardResponseEnum), Value))
        End Sub
        Public Sub New(ByVal Value As String)
            Me.New(Value, Nothing, "")
        End Sub
        Public Sub New(ByVal Value As StandardResponseEnum, ByVal Reference As Object)
            Me.New(System.Enum.GetName(GetType(StandardResponseEnum), Value), Reference)
        End Sub
        Public Sub New(ByVal Value As String, ByVal Reference As Object)
            Me.New(Value, Reference, "")
        End Sub
        Public Sub New(ByVal Value As StandardResponseEnum, ByVal Reference As Object, ByVal DescriptionFormat As String, ByVal ParamArray Parameters() As Object)
            Me.New(System.Enum.GetName(GetType(StandardResponseEnum), Value), Reference, DescriptionFormat, Parameters)
        End Sub
        ''' <summary>
        ''' Formats the description before storing it, e.g. "Delete {0}?" with "order" gives "Delete
        ''' order?".
        ''' </summary>
        Public Sub New(ByVal Value As String, ByVal Reference As Object, ByVal DescriptionFormat As String, ByVal ParamArray Parameters() As Object)
            Me.New(Value, Reference, String.Format(DescriptionFormat, Parameters))
        End Sub

        Public Sub New(ByVal Value As StandardResponseEnum, ByVal Reference As Object, ByVal Description As String)
            Me.New(System.Enum.GetName(GetType(StandardResponseEnum), Value), Reference, Description)
        End Sub
        Public Sub New(ByVal Value As String, ByVal Reference As Object, ByVal Description As String)
            _Value = Value
            _Reference = Reference
            _Description = Description
        End Sub
        Public ReadOnly Property Value() As String
            Get
                Return _Value
            End Get
        End Property
        Public ReadOnly Property StandardResponseValue() As StandardResponseEnum
            Get
                Dim Result As StandardResponseEnum
                ' TryParse(Of T) with two arguments matches case-sensitively. A value that is not
                ' an enum name, as with metadata-defined answers, yields None.
                If [Enum].TryParse(Of StandardResponseEnum)(_Value, Result) Then
                    Return Result
                Else
                    Return StandardResponseEnum.None
                End If
            End Get
        End Property
        Public ReadOnly Property Reference() As Object
            Get
                Return _Reference
            End Get
        End Property
        Public ReadOnly Property Description() As String
            Get
                Return _Description
            End Get
        End Property
        ''' <summary>
        ''' Each access returns a new instance, so compare it by Value or StandardResponseValue
        ''' rather than by reference.
        ''' </summary>
        Public Shared ReadOnly Property Empty() As IssueResponse
            Get
                Return New IssueResponse(StandardResponseEnum.None)
            End Get
        End Property
    End Class

    <Serializable>
    Public Class IssueResponseCollection
        Inherits CollectionBase
        Private _SelectedIndex As Integer = -1
        Private _DefaultIndex As Integer = -1
        Private Shared _logger As Logger = LogManager.GetLogger("Milerel.ValidationIssues")

        Public Property SelectedResponse As IssueResponse
            Get
                ' With index -1 the integer indexer returns Nothing rather than throwing.
                Return Me(_SelectedIndex)
            End Get
            Set(ByVal value As IssueResponse)
                ' Selection goes by Value, not by reference, so any response with a matching value
                ' selects the stored entry. A value not in the list resets the index to -1.
                _SelectedIndex = Me.IndexOf(value)
                If _logger.IsDebugEnabled Then
                    ' A failure while building the log message is logged instead of escaping the
                    ' setter.
                    Try
                        _logger.Debug(String.Format("Setting selected response to {0}", value.Description))
                    Catch ex As Exception
                        _logger.Error("Exception while trying to log selected response for validation issue", ex)
                    End Try

                End If
            End Set
        End Property
        Public Property DefaultResponse() As IssueResponse
            Get
                Return Me(_DefaultIndex)
            End Get
            Set(ByVal value As IssueResponse)
                _DefaultIndex = Me.IndexOf(value)
            End Set
        End Property
        ''' <summary>
        ''' Friend so that IssueBase.Responded can expose it. Selecting sets it, and ResetResponded
        ''' or removing the selected entry clears it.
        ''' </summary>
        Friend ReadOnly Property Responded() As Boolean
            Get
                Return (_SelectedIndex > -1)
            End Get
        End Property
        ''' <summary>
        ''' An unknown value gives index -1, which the integer indexer turns into Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal ResponseValue As String) As IssueResponse
            Get
                Return Item(IndexOf(ResponseValue))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As IssueResponse
            Get
                If ((Index < 0) OrElse Index >= List.Count) Then
                    Return Nothing
                End If
                Return CType(List(Index), IssueResponse)

            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal StandardResponse As StandardResponseEnum) As IssueResponse
            Get
                Return Me(StandardResponse.ToString)
            End Get
        End Property

        ''' <summary>
        ''' An entry with the same value is replaced in place, so its index is kept. A selected or
        ''' default index then points at the new object.
        ''' </summary>
        Public Function Add(ByVal Response As IssueResponse) As Integer
            Dim Index As Integer = IndexOf(Response.Value)
            If Not (Index < 0) Then
                List.Item(Index) = Response
                Return Index
            Else
                Return List.Add(Response)
            End If
        End Function
        ''' <summary>
        ''' Indexes after the removed slot shift down. For example, with selection at 3, removing
        ''' index 1 moves the selection to 2, and removing the selected entry itself clears it to
        ''' -1.
        ''' </summary>
        Public Sub Remove(ByVal Response As IssueResponse)
            Dim Index As Integer = IndexOf(Response.Value)
            If Not (Index < 0) Then
                List.RemoveAt(Index)
                If _SelectedIndex = Index Then
                    _SelectedIndex = -1
                ElseIf _SelectedIndex > Index Then
                    _SelectedIndex -= 1
                End If
                If _DefaultIndex = Index Then
                    _DefaultIndex = -1
                ElseIf _DefaultIndex > Index Then
                    _DefaultIndex -= 1
                End If
            End If
        End Sub
        Public Function Contains(ByVal Value As String) As Boolean
            Return (IndexOf(Value) >= 0)
        End Function
        Public Function IndexOf(ByVal Response As IssueResponse) As Integer
            Return IndexOf(Response.Value)
        End Function
        ''' <summary>
        ''' Compares upper-cased values, so "yes" finds "YES", and returns the first match or -1.
        ''' </summary>
        Public Function IndexOf(ByVal Value As String) As Integer
            Dim Index As Integer
            For Index = 0 To List.Count - 1
                If (CType(List.Item(Index), IssueResponse).Value.ToUpper = Value.ToUpper) Then
                    Return Index
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Clears only the selection; the default response is kept.
        ''' </summary>
        Public Sub ResetResponded()
            _SelectedIndex = -1
        End Sub
    End Class
End Namespace
