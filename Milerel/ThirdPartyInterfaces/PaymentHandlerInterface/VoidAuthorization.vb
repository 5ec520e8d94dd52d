' Builds a request that voids an earlier card authorization and sends it synchronously through the
' current delivery strategy. Property setters and AddToExtendData fill one
' VoidAuthorizationRequest owned by the instance. Process then validates it, fills the handler and
' merchant parameter tables from the interface cache, stops if either table is empty, attaches
' extended data and sends. The result is a status string, with the handler's reply returned
' through the ByRef response.
Imports TIMSS.Server.UniversalPaymentHandler.Messages
Imports TIMSS.Client.Implementation
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core

Namespace ThirdPartyInterfaces.PaymentHandlerInterface
Public Class VoidAuthorization

    ''' <summary>
    ''' Stays Nothing until the first non-empty name is added, in which case the request goes out
    ''' with no extended data.
    ''' </summary>
    Dim _ExtendedData As IDictionary(Of String, String) = Nothing
    ''' <summary>
    ''' The single request written by every setter and sent by Process, so its values persist across
    ''' repeated calls on the same instance.
    ''' </summary>
    Dim oRequestMessage As VoidAuthorizationRequest = New VoidAuthorizationRequest()
    ''' <summary>
    ''' Shared logger; Process logs every error status and any caught exception through it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' Returns "SUCCESS" once the send completes without an exception, independent of the reply's
    ''' content, which the caller must inspect in oResponseMessage.
    ''' </summary>
    Public Function Process(ByVal businessContext As BusinessContext, ByRef oResponseMessage As Response) As String
        Dim Status As String = ""
        Try
            ' The validator appends each failure as its own line to Status; a non-empty result is
            ' logged and returned unchanged.
            If ValidateParameterValues(businessContext, Status) = False Then
                _logger.Error(businessContext, Status)
                Return Status
            Else
                ' After validation, PaymentHandler is known to be non-blank, so Length is read on
                ' a real string here.
                If oRequestMessage.PaymentHandler.Length > 0 Then
                    oRequestMessage.htPaymentHandler = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
                Else
                    Status = "Error: Receipt type used is not associated with any payment handler"
                    _logger.Error(businessContext, Status)
                    Return Status
                End If

                ' The merchant table is looked up by both the handler name and the merchant id.
                If oRequestMessage.MerchantID.Length > 0 Then
                    oRequestMessage.htMerchant = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
                Else
                    Status = "Error: Receipt type  used is not associated with any merchant logon"
                    _logger.Error(businessContext, Status)
                    Return Status
                End If
                ' Both tables are loaded before either is checked; the handler table is checked
                ' first.
                If oRequestMessage.htPaymentHandler.Count < 1 Then
                    Status = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)"
                    _logger.Error(businessContext, Status)
                    Return Status
                End If
                If oRequestMessage.htMerchant.Count < 1 Then
                    Status = "Error: Merchant logon/id associated with this receipt type has not been configured for the payment handler " + oRequestMessage.PaymentHandler + " in APP014"
                    _logger.Error(businessContext, Status)
                    Return Status
                End If
            End If

            ' Extended data is attached only to a request that passed every check.
            oRequestMessage.ExtendedData = _ExtendedData

            'pass the incoming message to the synchronous message processor
            oResponseMessage = DirectCast(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequestMessage)

            Return "SUCCESS"
        Catch ex As Exception
            ' A cast failure on the delivery strategy, a lookup failure or a send failure all end
            ' here, returned as "Error : " plus the exception message.
            _logger.Error(businessContext, "Error : " & System.Environment.NewLine, ex)
            Return "Error : " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Check if the passed parameter values are valid
    ''' </summary>
    Private Function ValidateParameterValues(ByVal businessContext As BusinessContext, ByRef oStatus As String) As Boolean
        ' Only three fields are checked, with no amount check, so a void passes validation with an
        ' amount of zero. A reference that is Nothing makes Trim throw, and Process then returns
        ' the exception message.
        If oRequestMessage.AuthReference.Trim = "" Then
            oStatus = oStatus & "Authorization reference number from the pre-authorization is not set in this void transaction." & System.Environment.NewLine
        End If
        If oRequestMessage.PaymentHandler.Trim = "" Then
            oStatus = oStatus & "Payment Handler is missing." & System.Environment.NewLine
        End If
        If oRequestMessage.MerchantID.Trim = "" Then
            oStatus = oStatus & "Merchant Id is missing." & System.Environment.NewLine
        End If
        ' Valid only if none of the three checks appended text.
        If oStatus = "" Then
            Return True
        Else
            Return False
        End If
    End Function

#Region " Public Interface "
    Public WriteOnly Property CustomerFirstName() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerFirstName = value
        End Set
    End Property
    Public WriteOnly Property CustomerLastName() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerLastName = value
        End Set
    End Property
    Public WriteOnly Property CustomerStreetAddressLine1() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerStreetLine1 = value
        End Set
    End Property

    Public WriteOnly Property CustomerStreetAddressLine2() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerStreetLine2 = value
        End Set
    End Property

    Public WriteOnly Property CustomerCity() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerCity = value
        End Set
    End Property

    Public WriteOnly Property CustomerState() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerState = value
        End Set
    End Property
    Public WriteOnly Property CustomerPostalCode() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerPostalCode = value
        End Set
    End Property
    Public WriteOnly Property CustomerCountry() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerCountry = value
        End Set
    End Property
    Public WriteOnly Property CustomerEMail() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerEMail = value
        End Set
    End Property
    Public WriteOnly Property CustomerPhone() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerPhone = value
        End Set
    End Property
    Public WriteOnly Property CustomerIPAddress() As String
        Set(ByVal value As String)
            oRequestMessage.CustomerIPAddress = value
        End Set
    End Property
    Public WriteOnly Property PaymentHandler() As String
        Set(ByVal value As String)
            oRequestMessage.PaymentHandler = value
        End Set
    End Property
    ''' <summary>
    ''' Stored on the request; the lookups use MerchantID, not this value.
    ''' </summary>
    Public WriteOnly Property MerchantLogon() As String
        Set(ByVal value As String)
            oRequestMessage.MerchantLogon = value
        End Set
    End Property
    Public WriteOnly Property MerchantID() As String
        Set(ByVal value As String)
            oRequestMessage.MerchantID = value
        End Set
    End Property
    Public WriteOnly Property CreditCardNumber() As String
        Set(ByVal value As String)
            oRequestMessage.CreditCardNumber = value
        End Set
    End Property
    Public WriteOnly Property CreditCardExpMonth() As String
        Set(ByVal value As String)
            oRequestMessage.CreditCardExpMonth = value
        End Set
    End Property
    Public WriteOnly Property CreditCardExpYear() As String
        Set(ByVal value As String)
            oRequestMessage.CreditCardExpYear = value
        End Set
    End Property
    Public WriteOnly Property CreditCardCVV() As String
        Set(ByVal value As String)
            oRequestMessage.CreditCardCVV = value
        End Set
    End Property

    Public WriteOnly Property CreditCardTransactionCurrency() As String
        Set(ByVal value As String)
            oRequestMessage.TransactionCurrency = value
        End Set
    End Property

    ''' <summary>
    ''' Sent with the request but never validated here, unlike in a settlement or a refund.
    ''' </summary>
    Public WriteOnly Property CreditCardTransactionAmount() As Decimal
        Set(ByVal value As Decimal)
            oRequestMessage.TransactionAmount = value
        End Set
    End Property
    Public WriteOnly Property TimssReferenceCode() As String
        Set(ByVal value As String)
            oRequestMessage.TimssReferenceCode = value
        End Set
    End Property
    Public WriteOnly Property TimssCustomerIDReference() As String
        Set(ByVal value As String)
            oRequestMessage.TimssCustomerIDReference = value
        End Set
    End Property
    Public WriteOnly Property TimssOrderNoReference() As String
        Set(ByVal value As String)
            oRequestMessage.TimssOrderNoReference = value
        End Set
    End Property
    ''' <summary>
    ''' Required: an empty or whitespace-only reference fails validation.
    ''' </summary>
    Public WriteOnly Property AuthReference() As String
        Set(ByVal value As String)
            oRequestMessage.AuthReference = value
        End Set
    End Property

    Public WriteOnly Property OriginalRequestToken() As String
        Set(ByVal value As String)
            oRequestMessage.OriginalRequestToken = value
        End Set
    End Property

    ''' <summary>
    ''' Ignores a null or empty name. A duplicate name overwrites the stored value, so the last call
    ''' for a key wins: ("K","1") then ("K","2") leaves "2".
    ''' </summary>
    Public Sub AddToExtendData(ByVal ParamName As String, ByVal ParamValue As String)
        If Not String.IsNullOrEmpty(ParamName) Then

            If _ExtendedData Is Nothing Then
                _ExtendedData = New Dictionary(Of String, String)
            End If

            If _ExtendedData.ContainsKey(ParamName) Then
                _ExtendedData(ParamName) = ParamValue
            Else
                _ExtendedData.Add(ParamName, ParamValue)
            End If

        End If
    End Sub
#End Region

End Class
End Namespace
