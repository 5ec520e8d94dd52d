Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace WebInfo
	Partial Public Class WebPwfParameter
	
	End Class
End Namespace
