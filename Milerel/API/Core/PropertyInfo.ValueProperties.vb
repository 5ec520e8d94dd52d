' Describes how one scalar property of a business object maps to a data column, and how its values
' are read, checked, reshaped and written out as SQL literals. ValuePropertyInfo holds the column
' metadata that every value kind shares: column name, key position, auto-numbering,
' query-by-example settings, format and default. It leaves reading, writing and quoting to
' subclasses. StringValuePropertyInfo fills these in for text: SetColumnValue validates the
' incoming value, then truncates, recases and pads it before storing it in the DataRow, or records
' a validation issue on the owning object instead. The two event-argument classes carry a record
' count, a limit and a Cancel flag that a handler can set.
Imports TIMSS.Common.Functions
Imports Milerel.API.Core.Validation
Imports TIMSS.Enumerations.Configuration
Imports Enumerations = TIMSS.Enumerations

Namespace API.Core

Public MustInherit Class ValuePropertyInfo
    Inherits PropertyInfo
    ''' <summary>
    ''' PropertySequenceNumber falls back to this value whenever no positive sequence number has
    ''' been assigned.
    ''' </summary>
    Public Const C_MAX_PROPERTY_SEQUENCE_NUMBER As Integer = 1024

    ''' <summary>
    ''' The value an Input property holds itself, as text (PropertyTypeEnum.Input: a value entered
    ''' for the object, with no column of its own).
    ''' </summary>
    Public ReadOnly Property Value() As String
        Get
            Return _InputValue
        End Get
    End Property
    Private _InputValue As String

    Public Sub SetValue(ByVal InputValue As Object, Optional ByVal CopyRule As TIMSS.Enumerations.ValuePropogationFlags = TIMSS.Enumerations.ValuePropogationFlags.Copy)
        ' Any object is kept as its ToString text, and Nothing stays Nothing rather than becoming
        ' an empty string.
        _InputValue = If(InputValue Is Nothing, Nothing, InputValue.ToString())
    End Sub

    Public Property Unicode() As Boolean
        Get
            Return _Unicode
        End Get
        Set(ByVal value As Boolean)
            _Unicode = value
        End Set
    End Property

    Public Property PropertySequenceNumber() As Integer
        Get
            ' Zero or negative, including the unset default of 0, reads as 1024. For example,
            ' assigning 0 reads back 1024 and assigning 3 reads back 3. The field itself keeps
            ' whatever was assigned.
            Return If(_PropertySequenceNumber > 0, _PropertySequenceNumber, C_MAX_PROPERTY_SEQUENCE_NUMBER)
        End Get
        Set(ByVal value As Integer)
            _PropertySequenceNumber = value
        End Set
    End Property

    Public Property ColumnName() As String
        Get
            Return _ColumnName
        End Get
        Set(ByVal value As String)
            _ColumnName = value
        End Set
    End Property

    Public Property IsAutoNumbered() As Boolean
        Get
            Return _IsAutoNumbered
        End Get
        Set(ByVal value As Boolean)
            _IsAutoNumbered = value
        End Set
    End Property

    Public Property IsNumberGeneratedUpfront() As Boolean
        Get
            Return _IsNumberGeneratedUpfront
        End Get
        Set(ByVal value As Boolean)
            _IsNumberGeneratedUpfront = value
        End Set
    End Property

    Public Property IsQBEEnabled() As Boolean
        Get
            Return _IsQBEEnabled
        End Get
        Set(ByVal value As Boolean)
            _IsQBEEnabled = value
        End Set
    End Property

    Public Property KeyPosition() As Integer
        Get
            Return _KeyPosition
        End Get
        Set(ByVal value As Integer)
            _KeyPosition = value
        End Set
    End Property

    Public Property QBEOperator() As Enumerations.QueryOperatorEnum
        Get
            Return _QBEOperator
        End Get
        Set(ByVal value As Enumerations.QueryOperatorEnum)
            _QBEOperator = value
        End Set
    End Property

    Public Property ValueChanged() As Boolean
        Get
            Return _ValueChanged
        End Get
        Set(ByVal value As Boolean)
            _ValueChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing and DBNull both give an empty string. Otherwise the value is either converted
    ''' directly or passed as argument {0} to _FormatExpression, so "{0:D5}" turns 42 into "00042".
    ''' </summary>
    Public Overridable Function FormattedValue(ByVal Value As Object) As String
        If Value Is Nothing OrElse Value Is DBNull.Value Then Return ""
        ' In Visual Basic an unset (Nothing) format string compares equal to "", so it also takes
        ' the plain conversion.
        If _FormatExpression = "" Then
            Return CType(Value, String)
        Else
            Return String.Format(_FormatExpression, Value)
        End If
    End Function

    Public Overridable Property DefaultValue() As Object
        Get
            Return _DefaultValue
        End Get
        Set(ByVal value As Object)
            _DefaultValue = value
        End Set
    End Property

    Public MustOverride Function GetColumnValue(ByVal Row As DataRow) As Object

    Public MustOverride Sub SetColumnValue(Obj As BusinessObject, ByVal Row As DataRow, ByVal Value As Object)

    ''' <summary>
    ''' Rows that were added and never accepted have no Original version, so they yield Nothing
    ''' rather than an exception. Otherwise the column's value from before the current edit is
    ''' returned.
    ''' </summary>
    Public Overridable Function GetOriginalColumnValue(ByVal Row As DataRow) As Object
        If Row.HasVersion(DataRowVersion.Original) AndAlso Row(_ColumnName, DataRowVersion.Original) IsNot Nothing Then
            Return Row(_ColumnName, DataRowVersion.Original)
        Else
            Return Nothing
        End If
    End Function

    Public MustOverride Function QuotedValue(ByVal Value As Object) As String

    Public MustOverride Function UnicodeQuotedValue(ByVal Value As Object) As String

    Public MustOverride Function SQLValue(ByVal Value As Object) As String

    Private Shared Function GetLoadPriority() As Enumerations.DatabasePropertyLoadPriority
        Dim x As Long = CLng(DateTime.Now.Millisecond / 300)
        If x < 1 Then
            Return Enumerations.DatabasePropertyLoadPriority.High
        ElseIf x < 2 Then
            Return Enumerations.DatabasePropertyLoadPriority.Medium
        Else
            Return Enumerations.DatabasePropertyLoadPriority.Low
        End If
    End Function

    ''' <summary>
    ''' Only subclasses can be created. The Friend fields below can be set directly from inside the
    ''' assembly as well as through the properties.
    ''' </summary>
    Protected Sub New()
    End Sub

    Friend _Unicode As Boolean
    Friend _ColumnName As String
    Friend _IsAutoNumbered As Boolean
    Friend _IsNumberGeneratedUpfront As Boolean
    Friend _IsQBEEnabled As Boolean
    Friend _QBEOperator As Enumerations.QueryOperatorEnum
    Friend _KeyPosition As Integer
    ''' <summary>
    ''' Composite format string used only by FormattedValue. There is no public property for it
    ''' here.
    ''' </summary>
    Friend _FormatExpression As String
    Friend _DefaultValue As Object
    Friend _ValueChanged As Boolean

    Private _PropertySequenceNumber As Integer
End Class

''' <summary>
''' A text column: nulls read back as empty strings, and writes are validated, truncated, recased
''' and padded. Values are rendered as quoted SQL string literals.
''' </summary>
Public Class StringValuePropertyInfo
    Inherits ValuePropertyInfo

    Public Sub New()
    End Sub

    Public Property Capitalization As Enumerations.CapitalizationRuleEnum
        Get
            Return _Capitalization
        End Get
        Set(ByVal value As Enumerations.CapitalizationRuleEnum)
            _Capitalization = value
        End Set
    End Property

    ''' <summary>
    ''' Serves both as the truncation limit in SetColumnValue and as the target width for padding. A
    ''' value of 0 disables truncation.
    ''' </summary>
    Public Property MaxLength As Integer
        Get
            Return _MaxLength
        End Get
        Set(ByVal value As Integer)
            _MaxLength = value
        End Set
    End Property

    ''' <summary>
    ''' Checked only for non-empty values; 0 disables the check.
    ''' </summary>
    Public Property MinLength As Integer
        Get
            Return _MinLength
        End Get
        Set(ByVal value As Integer)
            _MinLength = value
        End Set
    End Property

    ''' <summary>
    ''' Handed to ApplyStringPadding as a string, where "0" limits padding to numeric text.
    ''' </summary>
    Public Property PaddingCharacter As Char
        Get
            Return _PaddingCharacter
        End Get
        Set(ByVal value As Char)
            _PaddingCharacter = value
        End Set
    End Property

    Public Property PaddingDirection As Enumerations.StringPaddingDirectionEnum
        Get
            Return _PaddingDirection
        End Get
        Set(ByVal value As Enumerations.StringPaddingDirectionEnum)
            _PaddingDirection = value
        End Set
    End Property

    Public Property PaddingPrefix As String
        Get
            Return _PaddingPrefix
        End Get
        Set(ByVal value As String)
            _PaddingPrefix = value
        End Set
    End Property

    ''' <summary>
    ''' Tested with Regex.IsMatch, which succeeds on a match anywhere in the text. The pattern must
    ''' be anchored (^...$) to constrain the whole value. Empty or null values are tested as "".
    ''' </summary>
    Public Property ValidationExpression As String
        Get
            Return _ValidationExpression
        End Get
        Set(ByVal value As String)
            _ValidationExpression = value
        End Set
    End Property

    Public Overrides Function GetColumnValue(ByVal Row As DataRow) As Object

        ' A DBNull or missing value reads as "" rather than Nothing, so callers never receive
        ' DBNull from this method.
        If Not Row.IsNull(_ColumnName) AndAlso Row(_ColumnName) IsNot Nothing Then
            ' Guid columns are returned as their standard string form, so callers always get a
            ' String.
            If TypeOf Row(_ColumnName) Is Guid Then
                Return Row(_ColumnName).ToString
            Else
                Return CType(Row(_ColumnName), String)
            End If
        Else
            Return ""
        End If
    End Function


    'If MaxLength > 0 the value will be trimmed to MaxLength characters, if necessary
    Public Overrides Sub SetColumnValue(ByVal Obj As BusinessObject, ByVal Row As DataRow, ByVal Value As Object)

        ' Nothing, DBNull and a zero-length string are all treated alike as empty.
        Dim EmptyOrNull As Boolean = Value Is DBNull.Value OrElse Value Is Nothing OrElse CType(Value, String).Length = 0
        If EmptyOrNull Then
            ' When the column is both auto-numbered and required, an empty value leaves the row's
            ' current content untouched instead of nulling it. Otherwise the column is set to
            ' DBNull before the checks below.
            If _IsAutoNumbered AndAlso _IsRequired Then
            Else
                Row(_ColumnName) = DBNull.Value
            End If
        End If

        'Run VALIDATION checks 
        Dim Valid As Boolean = True

        'Check validation expression
        If _ValidationExpression IsNot Nothing AndAlso _ValidationExpression.Length > 0 Then
            ' An empty value is still checked against the pattern, so a pattern that rejects ""
            ' turns an empty entry into a validation issue.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(EmptyOrNull, "", CType(Value, String)), _ValidationExpression) Then
                Valid = False
            End If
        End If

        'Check MinLength
        If Not EmptyOrNull AndAlso _MinLength > 0 AndAlso CType(Value, String).Length < _MinLength Then
            ' Example: MinLength 3 with "ab" marks the value invalid, and the row keeps its
            ' previous content.
            Valid = False
        End If

        ' Empty values also go to the Else branch, where a valid empty value clears the issue.
        If Not EmptyOrNull AndAlso Valid Then

            ' Truncation comes before recasing and padding. With MaxLength 5, "Johnson" is stored
            ' as "Johns".
            If Not EmptyOrNull AndAlso _MaxLength > 0 AndAlso CType(Value, String).Length > _MaxLength Then
                Value = Value.Substring(0, _MaxLength)
            End If

            'Apply column capitalization if necessary
            If _Capitalization <> Enumerations.CapitalizationRuleEnum.NoChange Then
                ' The row's current content is passed as the old value. It has not been
                ' overwritten yet, so the "IfChanged" rules compare against what was stored before
                ' this call.
                ApplyCapitalization(Value, _Capitalization, Row(_ColumnName))
            End If

            'Apply string padding if necessary
            If _PaddingDirection <> Enumerations.StringPaddingDirectionEnum.None Then
                ' Padding comes last, so the stored text reaches the width MaxLength after
                ' truncation and recasing.
                ApplyStringPadding(Value, _MaxLength, _PaddingDirection, _PaddingCharacter, _PaddingPrefix)
            End If

            ' Only a non-empty, valid value reaches the row. Empty values were already handled
            ' above.
            Row(_ColumnName) = Value
        Else
            'There was an invalid property value... report this in the object's validation issues collection
            Obj.ValidationIssues.Assert(Not Valid, New Validation.InvalidPropertyValue(Obj, Me, _ColumnName))
        End If

    End Sub

    ''' <summary>
    ''' Value is passed ByRef and rewritten in place. Rules not listed leave it unchanged.
    ''' </summary>
    Private Sub ApplyCapitalization(ByRef Value As String, ByVal Rule As Enumerations.CapitalizationRuleEnum, Optional ByVal OldValue As Object = Nothing)
        Select Case Rule
            Case Enumerations.CapitalizationRuleEnum.LowerCase
                Value = Value.ToLower
            Case Enumerations.CapitalizationRuleEnum.UpperCase
                Value = Value.ToUpper
            Case Enumerations.CapitalizationRuleEnum.ProperCase
                Value = ProperCase(Value)
            Case Enumerations.CapitalizationRuleEnum.LowerCaseIfChanged
                ' Recases only when the text differs from the old value ignoring case. Old "smith"
                ' and new "Smith" compare equal, so the user's casing is kept, while old "smith"
                ' and new "jones" becomes "jones" lowercased.
                If OldValue Is Nothing OrElse OldValue Is DBNull.Value OrElse CType(OldValue, String).ToUpper <> Value.ToUpper Then
                    Value = Value.ToLower
                End If
            Case Enumerations.CapitalizationRuleEnum.UpperCaseIfChanged
                If OldValue Is Nothing OrElse OldValue Is DBNull.Value OrElse CType(OldValue, String).ToUpper <> Value.ToUpper Then
                    Value = Value.ToUpper
                End If
            Case Enumerations.CapitalizationRuleEnum.ProperCaseIfChanged
                ' Only the literal setting value "false", in any case, turns this rule off. Any
                ' other value lets proper-casing run.
                If TIMSS.Configuration.Settings.GetValue("UserInterface.AutomaticCapitalization", SettingsPropertyTypeEnum.System).ToString.ToLower <> "false" Then
                    If OldValue Is Nothing OrElse OldValue Is DBNull.Value OrElse CType(OldValue, String).ToUpper <> Value.ToUpper Then
                        Value = ProperCase(Value)
                    End If
                End If
            Case Else
                'no action
        End Select
    End Sub

    ''' <summary>
    ''' Value is rewritten in place. PadLeft and PadRight never shorten text, so a value already
    ''' longer than MaxLength is left at its length.
    ''' </summary>
    Public Sub ApplyStringPadding(ByRef Value As String, ByVal MaxLength As Integer, Optional ByVal Direction As Enumerations.StringPaddingDirectionEnum = Enumerations.StringPaddingDirectionEnum.Left, Optional ByVal PadChar As String = "0", Optional ByVal Prefix As String = "")
        'First, determine if there is a value to pad...
        If Value.Length = MaxLength Then
            Return
        ElseIf PadChar = "0" AndAlso Not IsNumeric(Value) Then
            Return
        End If

        'Now, we know the value needs to be padded... so pad it...
        If Direction = Enumerations.StringPaddingDirectionEnum.Left Then
            If Prefix = "" Then
                ' Example: "42" with MaxLength 6 becomes "000042".
                Value = Value.PadLeft(MaxLength, CType(PadChar, Char))
                If IsNumeric(Value) Then
                    ' A value that is numerically zero after padding is cleared. For example, "0"
                    ' padded to "000000" ends up as "".
                    If CType(Value, Int64) = 0 Then
                        Value = ""
                    End If
                End If
            Else
                ' The prefix is counted in the width. Prefix "AB", "42" and MaxLength 6 give "AB"
                ' followed by "42" padded to 4, that is "AB0042".
                Value = Prefix & Value.PadLeft(MaxLength - Prefix.Length, CType(PadChar, Char))
            End If
        Else
            ' Any direction other than Left pads on the right, for example "AB" with MaxLength 4
            ' and "0" becomes "AB00".
            Value = Value.PadRight(MaxLength, CType(PadChar, Char))
        End If

    End Sub
    'written to support proper casing of mr/dr/ms/etc. variations
    Private Function ProperCase(ByVal Value As String) As String
        ' Works word by word on single spaces, rebuilding the text in a StringBuilder with a space
        ' after each word. Repeated spaces yield empty words that add only spacing, and only the
        ' ends are trimmed.
        Dim sbOut As New System.Text.StringBuilder
        Dim arrValue As String() = Value.Split(New Char() {" "c})
        Dim i As Integer
        For i = 0 To arrValue.Length - 1
            ' Words made only of capitals, digits, pipes and non-word characters are kept as
            ' typed, so "IBM" or "123-A" is not recased.
            If System.Text.RegularExpressions.Regex.IsMatch(arrValue(i), "^[A-Z0-9|\W]+$") Then
                sbOut.Append(arrValue(i))
                sbOut.Append(" ")
            Else
                If arrValue(i).Length > 2 AndAlso arrValue(i).ToUpper.StartsWith("MC") Then
                    ' Example: "mcdonald" becomes "Mc" + "D" + "onald" = "McDonald". The letters
                    ' after the third are kept as typed, not lowercased.
                    sbOut.Append("Mc" + arrValue(i).Substring(2, 1).ToUpper + arrValue(i).Substring(3))
                ElseIf i > 0 AndAlso System.Text.RegularExpressions.Regex.IsMatch(arrValue(i).ToUpper, "^AND$|^OF$|^THE$") Then
                    sbOut.Append(arrValue(i))
                Else
                    'added regex split to handle special casing single quote/apostrophe e.g. Patrick O'Brien
                    Dim arrWord As String() = System.Text.RegularExpressions.Regex.Split(arrValue(i), "(.+)(\W+)(.+)")
                    Dim t As Integer
                    ' The capturing split keeps the separator. "o'brien" splits into "", "o", "'",
                    ' "brien", "", the empty parts are skipped, and the result is "O'Brien".
                    For t = 0 To arrWord.Length - 1
                        If arrWord(t) <> "" Then
                            ' Example: "bob's" splits into "bob", "'", "s" and becomes "Bob's",
                            ' because the "s" after an apostrophe stays lowercase.
                            If t > 0 AndAlso arrWord(t - 1) = "'" AndAlso arrWord(t).ToLower = "s" Then
                                'don't capitalize letter AFTER apostraphe, assume letter after apostrophe is 's
                                sbOut.Append(arrWord(t))
                            Else
                                'capitalize first char of string
                                sbOut.Append(arrWord(t).Substring(0, 1).ToUpper + arrWord(t).Substring(1).ToLower)
                            End If
                        End If
                    Next
                End If
                sbOut.Append(" ")
            End If
        Next
        ' Trim removes the trailing space appended after the last word.
        Return sbOut.ToString.Trim

    End Function

    ''' <summary>
    ''' Same quoting as QuotedValue with an N prefix for a Unicode string literal: "José" becomes
    ''' N'José'. Nothing or DBNull gives the bare keyword null.
    ''' </summary>
    Public Overrides Function UnicodeQuotedValue(ByVal Value As Object) As String

        If Value Is Nothing OrElse Value Is DBNull.Value Then
            Return "null"
        Else
            Dim SValue As String = SQLValue(Value)

            If SValue.IndexOf("'") >= 0 Then
                SValue = SValue.Replace("'", "''")
            End If
            Return "N'" & SValue & "'"
        End If

    End Function

    ''' <summary>
    ''' Single quotes are doubled so the value stays one literal: "O'Brien" becomes 'O''Brien'. Null
    ''' is checked first, so it becomes unquoted null and never 'null'.
    ''' </summary>
    Public Overrides Function QuotedValue(ByVal Value As Object) As String
        If Value Is Nothing OrElse Value Is DBNull.Value Then
            Return "null"
        Else
            Dim SValue As String = SQLValue(Value)
            If SValue.IndexOf("'") >= 0 Then
                SValue = SValue.Replace("'", "''")
            End If
            Return "'" & SValue & "'"
        End If
    End Function

    ''' <summary>
    ''' Returns the raw text with no quoting; Guids use their standard string form.
    ''' </summary>
    Public Overrides Function SQLValue(ByVal Value As Object) As String
        If Value Is Nothing OrElse Value Is DBNull.Value Then
            Return "null"
        ElseIf TypeOf Value Is Guid Then
            Return CType(Value, Guid).ToString
        Else
            Return CType(Value, String)
        End If
    End Function

    ''' <summary>
    ''' An unset default reads as DBNull.Value, so a DataColumn created from it starts out null
    ''' rather than Nothing.
    ''' </summary>
    Public Overrides Property DefaultValue As Object
        Get
            If _DefaultValue Is Nothing Then
                Return DBNull.Value
            Else
                Return _DefaultValue
            End If
        End Get
        Set(value As Object)
            _DefaultValue = value
        End Set
    End Property
    Friend _Capitalization As Enumerations.CapitalizationRuleEnum
    Friend _MinLength As Integer
    Friend _MaxLength As Integer
    Friend _PaddingCharacter As Char
    Friend _PaddingDirection As Enumerations.StringPaddingDirectionEnum
    Friend _PaddingPrefix As String
    Friend _ValidationExpression As String
End Class

''' <summary>
''' The record count and limit come from the constructor, and Cancel starts False for a handler to
''' set.
''' </summary>
Public Class QueryLimitErrorEventArgs
    Public Records As Integer
    Public Limit As Integer
    Public Cancel As Boolean

    Public Sub New(ByVal Records As Integer, ByVal Limit As Integer)
        Me.Records = Records
        Me.Limit = Limit
    End Sub
End Class

''' <summary>
''' Like the error arguments, except the initial Cancel value is supplied by the caller.
''' </summary>
Public Class QueryLimitWarningEventArgs
    Public Records As Integer
    Public Limit As Integer
    Public Cancel As Boolean

    Public Sub New(ByVal Records As Integer, ByVal Limit As Integer, ByVal Cancel As Boolean)
        Me.Records = Records
        Me.Limit = Limit
        Me.Cancel = Cancel
    End Sub
End Class

End Namespace
