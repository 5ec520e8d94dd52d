Imports System.Data
Imports TIMSS.Common
Imports TIMSS.Enumerations


Namespace API.Core
Public Class TimeValuePropertyInfo
	Inherits ValuePropertyInfo

	' Summary:
	'     The TimeValuePropertyInfo object is used to define properties that are intended
	'     to hold Time values. With this class, properties are provided to capture the
	'     hour, minute and time the day (AM or PM). The class provides a method to convert
	'     the AM/PM time to military time.
	Private Const C_SEPARATOR_CHAR As String = ":"
	''' <summary>
	''' Hour and Minute are kept as strings and change only through validation. A rejected value
	''' leaves the previous value in place.
	''' </summary>
	Private _Hour As String = 12
	Private _Minute As String = 0
	Private _AMPM As AMPM_TIME = AMPM_TIME.AM

	Property Hour() As String
		Get
			Return Me._Hour
		End Get
		Set(ByVal value As String)
			' Only "1" to "12" are accepted. "0", "13" or non-numeric input is ignored without
			' error.
			If ValidateHour(value) Then Me._Hour = value
		End Set
	End Property

	''' <summary>
	''' Minute value
	''' </summary>
	''' <value>Minutes in character format</value>
	''' <returns>Minutes in character format</returns>
	''' <remarks></remarks>
	Property Minute() As String
		Get
			Return Me._Minute
		End Get
		Set(ByVal value As String)
			If ValidateMinute(value) Then
				If String.IsNullOrEmpty(value) Then
					' An empty value becomes "00" and a single digit is padded, so "5" is stored
					' as "05". Hours are never padded.
					Me._Minute = "00"
				ElseIf value.Length = 1 Then
					Me._Minute = "0" & value
				Else
					Me._Minute = value
				End If
			End If
		End Set
	End Property

	'''<summary>
	''' Determines if the object represents AM or PM time
	'''</summary>
	Property AMPM() As AMPM_TIME
		Get
			Return Me._AMPM
		End Get
		Set(ByVal value As AMPM_TIME)
			' Any other enum value is ignored.
			If value = AMPM_TIME.AM OrElse value = AMPM_TIME.PM Then
				Me._AMPM = value
			End If
		End Set
	End Property

	Private Function ValidateHour(ByVal Value As String) As Boolean
		Dim hourVal As Integer
		If TIMSS.Common.Functions.IsNumeric(Value) Then
			hourVal = CInt(Value)
		End If
		If hourVal >= 1 AndAlso hourVal <= 12 Then
			Return True
		End If

	End Function
	Private Function ValidateMinute(ByVal Value As String) As Boolean
		Dim MinuteVal As Integer
		If TIMSS.Common.Functions.IsNumeric(Value) Then
			MinuteVal = CInt(Value)
		ElseIf Not String.IsNullOrEmpty(Value) Then
			Return False
		End If
		If MinuteVal >= 0 AndAlso MinuteVal <= 59 Then
			Return True
		End If

	End Function
	'***************************************************************************************
	' SUMMARY:	Retrieve value for this property type from a DataRow

	Public Overrides Function GetColumnValue(ByVal Row As DataRow) As Object
		If Row.IsNull(_ColumnName) OrElse Row.Item(Me._ColumnName) Is Nothing Then
			Return Nothing
		Else
			Return CStr(Row.Item(Me._ColumnName))
		End If
	End Function

	'***************************************************************************************
	' SUMMARY:	Access method for retrieving a unicode SQL value for the given value for this
	'						property type.

	Public Overrides Function UnicodeQuotedValue(ByVal Value As Object) As String
		' No Unicode prefix is added. Times are written exactly as QuotedValue writes them.
		Return QuotedValue(Value)
	End Function

	'***************************************************************************************
	' SUMMARY:	Access method for retrieving a standard quoted SQL value

	Public Overrides Function QuotedValue(ByVal Value As Object) As String
		Dim Result As String = SQLValue(Value)
		If Result = "null" Then
			Return Result
		Else
			' Single quotes are doubled for SQL, and the value is wrapped in quotes, so 9:05
			' becomes '9:05'. A null value is returned unquoted.
			Return "'" & Result.Replace("'", "''") & "'"
		End If
	End Function

	'***************************************************************************************
	' SUMMARY:	Set the value for this property type in a DataRow

	Public Overrides Sub SetColumnValue(ByVal Obj As BusinessObject, ByVal Row As DataRow, ByVal Value As Object)

		If Value Is Nothing OrElse Value Is DBNull.Value Then
			Row.Item(Me._ColumnName) = DBNull.Value
		Else
			Row.Item(Me._ColumnName) = CStr(Value)
		End If

	End Sub
	'***************************************************************************************
	' SUMMARY:	Access method for retrieving a standard SQL value
	Public Overrides Function SQLValue(ByVal Value As Object) As String
		If Value Is Nothing OrElse Value Is DBNull.Value Then
			Return "null"
		Else
			Return CStr(Value)
		End If
	End Function

	'***************************************************************************************
	' SUMMARY:	Method will return the string representation of the 12 hour time value
	' an empty string will be returned if the PropertyValue has no value set.

	Public Function ToAMPMTime() As String
		Return ToString()
	End Function
	'***************************************************************************************
	' SUMMARY:	Method will return the string representation of military time, an empty string
	' will be returned if values for hour or minutes or both have not been set for this object

	Public Function ToMilitaryTime() As String
		Dim mt(3) As String
		If AMPM = AMPM_TIME.AM Then
			' 12 AM maps to "00" and 12 PM stays "12". Other PM hours add 12, so 3:05 PM gives
			' "15:05" while 9:05 AM gives "9:05".
			If CInt(Hour) = 12 Then mt(0) = "00" Else mt(0) = Hour
		ElseIf AMPM = AMPM_TIME.PM Then
			If CInt(Hour) = 12 Then mt(0) = Hour Else mt(0) = CInt(Hour) + 12
		End If
		mt(1) = C_SEPARATOR_CHAR
		mt(2) = Minute
		' The unused fourth slot is Nothing, which String.Concat treats as empty.
		Return String.Concat(mt)
	End Function

	Public Overrides Function ToString() As String
		Dim AMPMString(4) As String
		AMPMString(0) = Hour
		AMPMString(1) = C_SEPARATOR_CHAR
		AMPMString(2) = Minute
		Select Case AMPM
			Case TIMSS.Enumerations.AMPM_TIME.AM
				AMPMString(3) = "AM"
			Case TIMSS.Enumerations.AMPM_TIME.PM
				AMPMString(3) = "PM"
		End Select
		' There is no space before the suffix. Hour "9", minute "05" and PM give "9:05PM".
		Return String.Concat(AMPMString)
	End Function

End Class
End Namespace
