' Converts between JSON text, typed objects and XML with Json.NET, first peeling off an outer
' wrapper property named after the target type or entity when the payload carries one. Both
' JsonDeserialize overloads and the entity-named JsonDeserializeXNode pass the text through
' GetJsonStringWithoutEntityName, which uses IndexOfOccurence to find where the wrapped object
' begins. IsJson checks only the outer shape of the text.
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization
Imports System.Xml.Linq

Namespace API.Core

Public Class JsonHelper
	Public Shared Function JsonSerialize(ByVal o As Object) As String
		Return JsonConvert.SerializeObject(o, _
		   New JsonSerializerSettings() With {.MissingMemberHandling = MissingMemberHandling.Error})
	End Function

	Public Shared Function JsonDeserialize(Of TargetType)(ByVal jsonString As String) As TargetType
		Dim jsonNew As String

		jsonNew = JsonHelper.GetJsonStringWithoutEntityName(jsonString, GetType(TargetType).Name)

		' With MissingMemberHandling.Error, a JSON property that has no matching member on
		' TargetType makes Json.NET throw instead of skipping it.
		Return JsonConvert.DeserializeObject(Of TargetType)( _
		 jsonNew, _
		 New JsonSerializerSettings() With {.MissingMemberHandling = MissingMemberHandling.Error})

	End Function

	Public Shared Function JsonDeserialize(ByVal jsonString As String, ByVal EntityType As Type) As Object

		Dim jsonNew As String

		jsonNew = JsonHelper.GetJsonStringWithoutEntityName(jsonString, EntityType.Name)

		Return JsonConvert.DeserializeObject(jsonNew, EntityType, _
		 New JsonSerializerSettings() With {.MissingMemberHandling = MissingMemberHandling.Error})

	End Function

    ' Need to Modify API to allow edit of Custom Property on Attendee for select registrants
    Public Shared Function JsonDeserializeXNode(ByVal jsonString As String) As XDocument
        Return Newtonsoft.Json.JsonConvert.DeserializeXNode(jsonString)
    End Function

    Public Shared Function JsonDeserializeXNode(ByVal jsonString As String, ByVal EntityName As String) As XDocument
		Return Newtonsoft.Json.JsonConvert.DeserializeXNode( _
		 GetJsonStringWithoutEntityName(jsonString, EntityName) _
		)
	End Function

	Public Shared Function GetJsonStringWithoutEntityName(ByVal jsonString As String, ByVal EntityName As String) As String

		Dim HasEntityName As Boolean
		Dim Result As String
		Dim StartIndex As Integer
		Dim EndIndex As Integer

		Result = jsonString

		' Whitespace is stripped only for this test; the cut below works on the original text.
		' Example: {"Foo":{"a":1}} with EntityName Foo has its second "{" at 7 and its last "}" at
		' 14, so Substring(7, 7) gives {"a":1}. Text without the wrapper is returned unchanged.
		HasEntityName = System.Text.RegularExpressions.Regex.Replace(jsonString, "\s+", "").StartsWith("{""" & EntityName & """:")

		If HasEntityName Then

			StartIndex = IndexOfOccurence(jsonString, "{", 2)
			EndIndex = jsonString.LastIndexOf("}")

			If StartIndex >= 0 AndAlso EndIndex > 0 Then
				Result = jsonString.Substring(StartIndex, EndIndex - StartIndex)
			End If

		End If

		Return Result

	End Function

	''' <summary>
	''' Returns the zero-based position of the occurence-th match, counting from 1, or -1 when there
	''' are fewer matches; each search resumes one character after the previous hit.
	''' </summary>
	Private Shared Function IndexOfOccurence(ByVal s As String, ByVal match As String, ByVal occurence As Integer) As Integer
		Dim i = 1
		Dim fromIndex = -1
		Do
			fromIndex = s.IndexOf(match, fromIndex + 1)
			If (fromIndex = -1) Then
				Return -1
			End If

			If (i = occurence) Then
				Return fromIndex
			End If
			i = i + 1
		Loop
	End Function

	''--- To check invalid JSON formatting and other cases giving 'Unexpected character' errors.
	Public Shared Function IsJson(ByVal input As String) As Boolean
		' AndAlso binds tighter than OrElse, so text wrapped in braces or in brackets passes;
		' nothing between them is parsed.
		input = input.Trim()
		Return input.StartsWith("{") AndAlso input.EndsWith("}") _
			   OrElse input.StartsWith("[") AndAlso input.EndsWith("]")
	End Function

End Class

End Namespace
