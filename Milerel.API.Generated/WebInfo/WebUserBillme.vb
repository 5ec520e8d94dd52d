Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.Contract


Namespace WebInfo
	Partial Public Class WebUserBillme
	
	End Class
End Namespace
