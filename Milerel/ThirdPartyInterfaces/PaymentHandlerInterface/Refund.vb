' Builds a card refund (credit) request for a payment handler and sends it synchronously. Callers
' fill the single CreditRequest held by the instance through the write-only properties and
' AddToExtendData, then call Process. Process validates the request, loads the handler and
' merchant configuration from the interface cache into it, attaches the extra name/value pairs and
' hands the message to the current delivery strategy. Every outcome comes back as a status string:
' "SUCCESS", accumulated validation text, a configuration error, or "Error : " plus an exception
' message. The handler's reply comes back through the ByRef response.
Imports TIMSS.Server.UniversalPaymentHandler.Messages
Imports TIMSS.Client.Implementation
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core

Namespace ThirdPartyInterfaces.PaymentHandlerInterface
Public Class Refund

    ''' <summary>
    ''' Extra name/value pairs for the request. It stays Nothing until AddToExtendData first
    ''' receives a non-empty name, so a refund with no extras sends ExtendedData as Nothing.
    ''' </summary>
    Dim _ExtendedData As IDictionary(Of String, String) = Nothing
    ''' <summary>
    ''' The one request that every property setter writes into and that Process sends. It lives as
    ''' long as the instance, so values set for one refund remain if the instance is reused.
    ''' </summary>
    Dim oRequestMessage As CreditRequest = New CreditRequest()
    ''' <summary>
    ''' Shared by all instances. Every failure path in Process logs through it with the business
    ''' context before returning.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' Returns "SUCCESS" once the message has been handed to the processor, whatever the handler's
    ''' reply says; the reply itself is only in oResponseMessage. If a failure happens before the
    ''' send, oResponseMessage keeps whatever the caller passed in.
    ''' </summary>
    Public Function Process(ByVal businessContext As BusinessContext, ByRef oResponseMessage As Response) As String
        Dim Status As String = ""
        Try
            ' Status is passed ByRef so the validator can append one line per failed check, and
            ' the whole text is logged and returned. Example: amount 0 with no merchant id gives
            ' two lines, the amount line first.
            If ValidateParameterValues(businessContext, Status) = False Then
                _logger.Error(businessContext, Status)
                Return Status
            Else
                ' Validation has already rejected a null or empty handler name, so Length is read
                ' here on a non-null string.
                If oRequestMessage.PaymentHandler.Length > 0 Then
                    'Changes associated with Service Link Phase 1
                    oRequestMessage.htPaymentHandler = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
                Else
                    Status = "Error: Receipt type used is not associated with any payment handler"
                    _logger.Error(businessContext, Status)
                    Return Status
                End If

                ' Merchant parameters are keyed by the pair of handler name and merchant id;
                ' MerchantLogon plays no part in the lookup.
                If oRequestMessage.MerchantID.Length > 0 Then
                    oRequestMessage.htMerchant = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
                Else
                    Status = "Error: Receipt type used is not associated with any merchant logon"
                    _logger.Error(businessContext, Status)
                    Return Status
                End If
                ' Both lookups run before either count is checked, so an empty handler table is
                ' reported first even when the merchant table is empty too.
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

            ' Assigned just before the send, so pairs added through AddToExtendData at any point
            ' before Process travel with the request.
            oRequestMessage.ExtendedData = _ExtendedData

            'pass the incoming message to the synchronous message processor
            oResponseMessage = DirectCast(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequestMessage)

            Return "SUCCESS"
        Catch ex As Exception
            ' Any exception from the lookups, from the cast of the delivery strategy to a
            ' synchronous processor, or from the send ends here. The full exception goes to the
            ' log, and only its message goes back to the caller.
            _logger.Error(businessContext, "Error : " & System.Environment.NewLine, ex)
            Return "Error : " & ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Check if the passed parameter values are valid
    ''' </summary>
    Private Function ValidateParameterValues(ByVal businessContext As BusinessContext, ByRef oStatus As String) As Boolean


        ' Negative amounts fail as well as zero: a refund of 0.00 or -5.00 adds this line.
        If oRequestMessage.TransactionAmount <= 0 Then
            oStatus = oStatus & "Transaction amount is missing or it has invalid amount." & System.Environment.NewLine
        End If

        ' Either a capture reference or a card number is enough to pass.
        If String.IsNullOrEmpty(oRequestMessage.CaptureReference) AndAlso String.IsNullOrEmpty(oRequestMessage.CreditCardNumber) Then
            oStatus = oStatus & "Settlement / Capture reference number from the settled transaction is not set in this refund transaction." & System.Environment.NewLine
        End If

        If String.IsNullOrEmpty(oRequestMessage.PaymentHandler) Then
            oStatus = oStatus & "Payment Handler is missing." & System.Environment.NewLine
        End If

        If String.IsNullOrEmpty(oRequestMessage.MerchantID) Then
            oStatus = oStatus & "Merchant Id is missing." & System.Environment.NewLine
        End If

        ' True only when no check appended text; an empty status is what marks the request as
        ' valid.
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
    ''' Stored on the request, but plays no part in validation or in the configuration lookups in
    ''' Process.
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

    Public WriteOnly Property CardType() As String
        Set(ByVal value As String)
            oRequestMessage.CardType = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the request's TransactionCurrency; no check here requires a currency.
    ''' </summary>
    Public WriteOnly Property CreditCardTransactionCurrency() As String
        Set(ByVal value As String)
            oRequestMessage.TransactionCurrency = value
        End Set
    End Property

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
    ''' One of the two values the validator accepts as identifying what to refund; CreditCardNumber
    ''' is the other.
    ''' </summary>
    Public WriteOnly Property CaptureReference() As String
        Set(ByVal value As String)
            oRequestMessage.CaptureReference = value
        End Set
    End Property

    Public WriteOnly Property OriginalRequestToken() As String
        Set(ByVal value As String)
            oRequestMessage.OriginalRequestToken = value
        End Set
    End Property

    ''' <summary>
    ''' A null or empty name is ignored without error. A repeated name overwrites the earlier value:
    ''' ("X","1") then ("X","2") leaves X = "2". Keys use the dictionary's default, case-sensitive
    ''' string comparison.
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
