' Holds one row returned by a table-valued database function, with one auto-property per column
' and no logic of its own. Serializable lets rows be copied by the runtime formatters. Value-type
' properties left unset stay at 0, False or DateTime.MinValue.
Option Explicit On
Option Strict On

Namespace DatabaseInfo.Functions.TableValued
<Serializable()>
Public Class CMTGetChildcareParticipationInfoOutput
	Public Property Description As String
	Public Property LabelName As String
	Public Property ShipMasterCustomerId As String
	Public Property CmtGrade As String
	Public Property DrataTixMinSessions As Decimal
	Public Property CmtBillingCycle As String
	Public Property RateCode As String
	Public Property CmtDraftDisplayDate As DateTime
	Public Property CmtNumberOfPayments As Integer
	Public Property RateCodeMinSessions As String
	Public Property CmtGradeDescription As String
	Public Property CmtBillingCycleDescription As String
	Public Property CmtRateCodeDescription As String
	Public Property DrataTixInitialPaymentDueDate As DateTime
	Public Property DrataTixLastPaymentDueDate As DateTime
	''' <summary>
	''' These seven flags, Monday through Sunday, mark the scheduled weekdays, one Boolean per day.
	''' </summary>
	Public Property DrataTixMon As Boolean
	Public Property DrataTixTue As Boolean
	Public Property DrataTixWed As Boolean
	Public Property DrataTixThu As Boolean
	Public Property DrataTixFri As Boolean
	Public Property DrataTixSat As Boolean
	Public Property DrataTixSun As Boolean
	Public Property CmtParticipantId As Long
	Public Property DrataTixVariablePartScheduleFlag As Boolean
	Public Property CycleBeginDate As DateTime
	Public Property CycleEndDate As DateTime
	Public Property OrderDate As DateTime
End Class
End Namespace
