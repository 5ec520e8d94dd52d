' Declares one part of the partial BusinessObject class, an IBusinessLogic implementation, adding
' only a class-wide shared logger.
Imports TIMSS.Server.BusinessMessages.Custom

Imports Milerel.Contract
Imports Milerel.Server.Workflow
Imports Milerel.Server.Workflow.Extensions
Imports Milerel.Logging

Namespace Server.Custom
	<Serializable()> _
	Partial Public Class BusinessObject
		Implements Milerel.Contract.IBusinessLogic

#Region "BusinessObjects"

		Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

	End Class
End Namespace
