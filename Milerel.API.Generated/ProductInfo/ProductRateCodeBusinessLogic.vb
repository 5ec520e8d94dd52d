Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Generated.InvoiceInfo
Imports Milerel.API.Generated.SalesAndRenewal

Imports Milerel.Logging

Namespace ProductInfo
	Partial Public Class ProductRateCode
		Inherits BusinessObject

#Region "Methods"

    ''' <summary>
    ''' In this class each of these methods always throws NotImplementedException, with a message
    ''' pointing callers to the base layer method. They are Overridable, so any working behavior has
    ''' to come from a type that overrides them. A caller holding a plain ProductRateCode gets the
    ''' exception.
    ''' </summary>
    Public Overridable Sub SetAsDefaultRate()
      ' Throwing before any work leaves the object's state exactly as it was, so a caught
      ' exception here means nothing was changed.
      Throw New NotImplementedException(" SetAsDefaultRate is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' The exception message names this method, so a log entry shows which setter was called on a
    ''' type without an override.
    ''' </summary>
    Public Overridable Sub SetAsDefaultWebRate()
      Throw New NotImplementedException(" SetAsDefaultWebRate is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' selectedValue is never read here; True and False both end in the same exception.
    ''' </summary>
    Public Overridable Sub SetPercentFee(ByVal selectedValue As Boolean)
      Throw New NotImplementedException(" SetPercentFee is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' ChangeRateCode is not checked or stored, so Nothing, an empty string or any code gives the
    ''' same outcome.
    ''' </summary>
    Public Overridable Sub SetRateCode(ByVal ChangeRateCode As String)
      Throw New NotImplementedException(" SetRateCode is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' As with the rate code, the argument is ignored and no field is touched.
    ''' </summary>
    Public Overridable Sub SetRateStructure(ByVal ChangeRateStructure As String)
      Throw New NotImplementedException(" SetRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' The renew-as rate code setter follows the same pattern; the argument has no effect.
    ''' </summary>
    Public Overridable Sub SetRenewAsRateCode(ByVal ChangeRenewAsRateCode As String)
      Throw New NotImplementedException(" SetRenewAsRateCode is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    Public Overridable Sub SetRenewAsRateStructure(ByVal ChangeRenewAsRateStructure As String)
      Throw New NotImplementedException(" SetRenewAsRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' ChangeRenewToProduct is unused, so no product lookup happens in this body.
    ''' </summary>
    Public Overridable Sub SetRenewToProduct(ByVal ChangeRenewToProduct As String)
      Throw New NotImplementedException(" SetRenewToProduct is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' An override that calls MyBase.SetShortPayCode reaches this body and gets the same exception.
    ''' </summary>
    Public Overridable Sub SetShortPayCode(ByVal ChangeShortPayCode As String)
      Throw New NotImplementedException(" SetShortPayCode is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

#End Region
	End Class
End Namespace
