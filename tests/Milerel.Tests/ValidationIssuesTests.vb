Imports System.IO
Imports System.Text.RegularExpressions
Imports Milerel.API.Core
Imports Milerel.API.Core.Validation

''' <summary>
''' IssueBase reads each issue's message, severity and answers from the site's
''' Config/ValidationIssues.xml; a key without an entry fails when its issue is built.
''' </summary>
<TestClass>
Public Class ValidationIssuesTests

    ' A key the code names: a string literal ending in _ISSUE (not a table name or code parameter),
    ' the first literal given to IssueBase or GetIssueKey, or a constant of the ValidationIssues
    ' catalogue.
    Private Shared ReadOnly KeyPatterns As Regex() = {
        New Regex("(?<!TableName\s*=\s*|CodeParameter\([^)]*)""([A-Z][A-Z0-9_]*_ISSUE)"""),
        New Regex("(?:IssueBase|GetIssueKey)\s*\(\s*""([A-Z][A-Z0-9_]+)""")}
    ''' <summary>
    ''' Used only on ValidationIssues.vb, so C_ string constants in other files are not taken as
    ''' keys.
    ''' </summary>
    Private Shared ReadOnly CataloguePattern As New Regex("Const C_\w+ As String = ""([A-Z][A-Z0-9_]+)""")

    Private Shared Function IssueKeysTheCodeNames() As SortedSet(Of String)
        Dim root As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test output folder; the tests must run somewhere below the folder
        ' holding Milerel.sln.
        Do Until File.Exists(Path.Combine(root.FullName, "Milerel.sln"))
            root = root.Parent
        Loop
        ' SortedSet drops keys found more than once and keeps the missing list alphabetical.
        Dim keys As New SortedSet(Of String)
        Dim objFolder As String = Path.DirectorySeparatorChar & "obj" & Path.DirectorySeparatorChar
        ' Only top-level folders whose names start with Milerel are searched, together with all
        ' their subfolders.
        For Each part As DirectoryInfo In root.GetDirectories("Milerel*")
            For Each source As FileInfo In part.EnumerateFiles("*.*", SearchOption.AllDirectories)
                ' Files under an obj folder are skipped so generated sources are not scanned.
                If (source.Extension = ".cs" OrElse source.Extension = ".vb") AndAlso Not source.FullName.Contains(objFolder) Then
                    Dim text As String = File.ReadAllText(source.FullName)
                    Dim patterns As New List(Of Regex)(KeyPatterns)
                    If source.Name = "ValidationIssues.vb" Then patterns.Add(CataloguePattern)
                    For Each pattern As Regex In patterns
                        For Each found As Match In pattern.Matches(text)
                            ' Group 1 is the key without its quotes.
                            keys.Add(found.Groups(1).Value)
                        Next
                    Next
                End If
            Next
        Next
        Return keys
    End Function

    <TestMethod>
    Public Sub EveryIssueKeyTheCodeNamesHasItsEntry()
        Dim keys As SortedSet(Of String) = IssueKeysTheCodeNames()
        ' Each of these is a key one of the patterns should find; if a pattern stops matching, the
        ' test fails here instead of passing on too few keys.
        For Each named As String In {"INVALID_PROPERTY_ISSUE", "MAX_ROWS_FETCHED_ISSUE", "GENERATE_CALENDAR_ISSUE", "ORD_MAX_PERMISSIBLE_ASSOCIATES_LIMIT_REACHED"}
            Assert.IsTrue(keys.Contains(named), named)
        Next

        Dim missing As New List(Of String)
        For Each key As String In keys
            Try
                ' Building the issue is what looks its entry up; an empty message or a
                ' NullReferenceException both count the key as missing.
                If String.IsNullOrEmpty(New IssueBase(key, Nothing, Nothing).Message) Then missing.Add(key)
            Catch ex As NullReferenceException
                missing.Add(key)
            End Try
        Next
        ' Comparing the joined list with "" puts every missing key in the failure message at once.
        Assert.AreEqual("", String.Join(", ", missing))
    End Sub

    <TestMethod>
    Public Sub InvalidPropertyValueNamesTheProperty()
        Dim quantity As New LongValuePropertyInfo With {.Name = "OrderQuantity", .ColumnName = "ORDER_QTY"}

        ' The message is the name passed in followed by " is not valid."
        Assert.AreEqual("OrderQuantity is not valid.", New InvalidPropertyValue(Nothing, quantity, "OrderQuantity").Message)
    End Sub
End Class
