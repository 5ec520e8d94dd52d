' Declares the serializable row type that holds one qualifying discount for an order line: its id,
' description, percentage or flat amount, quantity band, and order-level and manual-override
' flags.
#Region "Usings"
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.DataAccess
Imports Milerel.Contract
Imports TIMSS.Common
Imports Milerel.Common.Core
#End Region

Namespace DatabaseInfo.Functions.TableValued

    <Global.System.Serializable()>
    Public Class GetQualifyingDiscountsForOrderLineOutput

        Public Property Discountid As String
        Public Property Discountpercentage As Decimal
        Public Property Discountdescription As String
        Public Property Discountamount As Decimal
        Public Property Orderleveldiscount As Boolean
        Public Property Manualoverrideflag As Boolean
        Public Property Quantityfrom As Integer
        Public Property Quantityto As Integer
        Public Property Flatamountflag As Boolean

    End Class

End Namespace
