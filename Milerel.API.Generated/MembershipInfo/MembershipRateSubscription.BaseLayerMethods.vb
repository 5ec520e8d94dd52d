' Declares SetEndDateForPreviousRecord on MembershipRateSubscription as an overridable method that
' always throws NotImplementedException unless it is overridden.
Imports Milerel.Common.Core
Imports Milerel.API.Core

Namespace MembershipInfo
Partial Class MembershipRateSubscription
    Inherits BusinessObject


#Region " SetEndDateForPreviousRecord  "
    Public Overridable Function SetEndDateForPreviousRecord() As Boolean
        Throw New NotImplementedException(" SetEndDateForPreviousRecord is not implemeted in the generated layer.  Please use the base layer method.")
    End Function
#End Region

End Class
End Namespace
