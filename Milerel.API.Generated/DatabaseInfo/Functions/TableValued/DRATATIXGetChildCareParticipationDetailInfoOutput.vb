' Holds one row of child care session detail: a session code and description, one Boolean per
' weekday, and a 64-bit participant id, declared here as a serializable shape only.
Imports Milerel.DataAccess
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued
	<Serializable()>
	Public Class DRATATIXGetChildCareParticipationDetailInfoOutput
		Public Property DRATATIXSessionCode() As String

		Public Property DRATATIXSessionDescription() As String

		Public Property DRATATIXMon() As Boolean

		Public Property DRATATIXTue() As Boolean

		Public Property DRATATIXWed() As Boolean

		Public Property DRATATIXThu() As Boolean

		Public Property DRATATIXFri() As Boolean

		Public Property DRATATIXSat() As Boolean

		Public Property DRATATIXSun() As Boolean

		Public Property DRATATIXParticipantId() As Long

   End Class
End Namespace
