' Maps pairs of item type and issue type to a StandardResponseEnum, held in a Hashtable under
' string keys built by GetHashKey. The collection starts empty. Add overwrites an existing pair,
' and Remove ignores pairs that are absent.
Imports Milerel.APIMessageViewer
Imports System.Text
Imports System.Xml.Serialization

Namespace API.Core.Validation
  <Serializable()> _
  Public Class AutoResponsesCollection
#Region "Private Class Variables"
    Private _Responses As Hashtable
#End Region

#Region " Constructors "

    Public Sub New()
      LoadResponses()
    End Sub
#End Region

#Region "Public Methods"
    Public Function HasResponse(ByVal ItemType As Type, ByVal IssueType As Type) As Boolean
      Return _Responses.ContainsKey(GetHashKey(ItemType, IssueType))
    End Function

    ''' <summary>
    ''' Call HasResponse first: for a missing key the Hashtable gives Nothing, which converts to the
    ''' enum's zero value.
    ''' </summary>
    Public Function GetResponse(ByVal ItemType As Type, ByVal IssueType As Type) As StandardResponseEnum
      Return _Responses.Item(GetHashKey(ItemType, IssueType))
    End Function

    Public Sub Add(ByVal ItemType As Type, ByVal IssueType As Type, ByVal Value As StandardResponseEnum)
      Dim Key As String = GetHashKey(ItemType, IssueType)
      If _Responses.ContainsKey(Key) Then
        _Responses.Item(Key) = Value
      Else
        _Responses.Add(Key, Value)
      End If
    End Sub

    Public Sub Remove(ByVal ItemType As Type, ByVal IssueType As Type)
      Dim Key As String = GetHashKey(ItemType, IssueType)
      If _Responses.ContainsKey(Key) Then _Responses.Remove(Key)
    End Sub

    ''' <summary>
    ''' The key keeps the last two dotted segments of each full name, joined by "/", with "*" for
    ''' Nothing, so "Milerel.API.Core.Validation.YesNoIssue" becomes "Validation.YesNoIssue". Types
    ''' whose last two segments match share a key, and "*" matches only another Nothing, not any
    ''' type.
    ''' </summary>
    Private Function GetHashKey(ByVal ItemType As Type, ByVal IssueType As Type) As String
      Dim hashKey As New StringBuilder
      If ItemType Is Nothing Then
        hashKey.Append("*")
      Else
        Dim parts() As String = ItemType.FullName.Split("."c)
        If parts.Length > 2 Then
          hashKey.Append(parts(parts.Length - 2))
          hashKey.Append(".")
          hashKey.Append(parts(parts.Length - 1))
        Else
          hashKey.Append(ItemType.FullName)
        End If
      End If
      hashKey.Append("/")
      If IssueType Is Nothing Then
        hashKey.Append("*")
      Else
        Dim parts() As String = IssueType.FullName.Split("."c)
        If parts.Length > 2 Then
          hashKey.Append(parts(parts.Length - 2))
          hashKey.Append(".")
          hashKey.Append(parts(parts.Length - 1))
        Else
          hashKey.Append(IssueType.FullName)
        End If
      End If
      Return hashKey.ToString()
    End Function

    Private Sub LoadResponses()
      _Responses = New Hashtable
    End Sub
#End Region

  End Class
End Namespace
