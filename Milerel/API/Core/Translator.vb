Imports System.Collections.Specialized
Imports TIMSS.Collections
Imports TIMSS.Configuration
Imports TIMSS.SqlObjects

Namespace API.Core
    <Serializable()>
    Public Class Translator
        ''' <summary>
        ''' Protected so the class is not created directly; all state is shared.
        ''' </summary>
        Protected Sub New()
        End Sub
        ''' <summary>
        ''' Caches all of the captions and their translations
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared _Words As StringDictionary
        ''' <summary>
        ''' A flag to determine whether or not a language translation is required (e.g. English = Don't translate)
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared _ShouldTranslate As Boolean

        ''' <summary>
        ''' Reloads the translation dictionaries from the database
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub Reset()
            ' The dictionary is replaced before any load, so Reset drops earlier words and
            ' Translate stops reloading even when nothing loads. StringDictionary stores keys in
            ' lower case, so lookups ignore case.
            _Words = New StringDictionary()
            ' Any language starting with "EN", in any case, skips the database and leaves text
            ' unchanged.
            If (App.Context.Language.ToUpper.StartsWith("EN")) Then
                _ShouldTranslate = False
            Else
                _ShouldTranslate = Translator.LoadWordList(App.Context.Language)
            End If
        End Sub

        ''' <summary>
        ''' Executes the SQL command to load all of the words for a specific language
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared Function LoadWordList(ByVal Language As String) As Boolean
            Dim Request As ISelectRequest = Nothing
            Dim Result As IQueryResult = Nothing
            ' The result table is named "Captions", the name read back below.
            Request = New SelectRequest("Captions")
            With Request
                .Tables.Add("App_Caption_Translation")
                With .Tables("App_Caption_Translation")
                    .ResultColumns.Add("English_Caption")
                    .ResultColumns.Add("Translated_Caption")
                End With
                .Parameters.Add("App_Caption_Translations", "Language", "LanguageName", Language)
                .OrderByColumns.Add("English_Caption", "English_Caption", True)
            End With
            Try
                Result = App.Execute(New BusinessContext(), Request)
                If ((Not Result Is Nothing) AndAlso (Result.Success) AndAlso (Not Result.DataSet Is Nothing) AndAlso (Not Result.DataSet.Tables Is Nothing)) Then
                    ' if the language is valid, but has no translations
                    If (Result.DataSet.Tables("Captions").Rows.Count = 0) Then
                        Return False
                    End If
                    ' load up a dictionary collection of all of the translations
                    For Each row As DataRow In Result.DataSet.Tables("Captions").Rows
                        If (Not _Words.ContainsKey(row("English_Caption"))) Then
                            _Words.Add(row("English_Caption"), row("Translated_Caption"))
                        End If
                    Next
                    Return True
                Else
                    Return False
                End If
            Finally
                ' Runs on success, failure or exception, emptying the loaded rows once they have
                ' been copied.
                If ((Not Result Is Nothing) AndAlso (Not Result.DataSet Is Nothing)) Then
                    Result.DataSet.Clear()
                End If
                Result = Nothing
                Request = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Translates the given string based on the dictionary of translations for a given language
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Translate(ByVal Value As String) As String
            ' if the translation table is not initialized, do so
            If (_Words Is Nothing) Then
                Reset()
            End If
            ' translate if needed
            If (_ShouldTranslate) Then
                ' if the value can be translated, return the translation
                If (_Words.ContainsKey(Value)) Then
                    Return _Words(Value)
                Else
                    Return Value
                End If
            Else
                Return Value
            End If
        End Function
    End Class
End Namespace
