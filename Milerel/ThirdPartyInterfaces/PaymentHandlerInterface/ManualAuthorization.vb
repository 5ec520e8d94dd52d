Imports Milerel.Logging
Imports TIMSS.Server.UniversalPaymentHandler
Imports TIMSS.Server.UniversalPaymentHandler.Messages
Imports System.Reflection
Imports TIMSS.Messaging

Namespace ThirdPartyInterfaces.PaymentHandlerInterface

    ''' <summary>
    ''' Settles a card payment with a voice-obtained code against an earlier pre-authorization. The
    ''' request carries that pre-authorization's AuthReference together with the
    ''' VerbalAuthorizationCode.
    ''' </summary>
    Public Class ManualAuthorization
        ''' <summary>
        ''' Holds the extra name/value pairs from AddToExtendData. It is created only on the first
        ''' call with a usable name, so an instance that never receives a pair passes Nothing to the
        ''' request.
        ''' </summary>
        Private _ExtendedData As IDictionary(Of String, String) = Nothing

        ''' <summary>
        ''' One request object per instance. Every WriteOnly property writes straight into it,
        ''' ValidateParameterValues reads from it, and Process sends this same object. Values set
        ''' before Process are therefore exactly what gets sent.
        ''' </summary>
        Private oRequestMessage As New ManualAuthorizationRequest

        ''' <summary>
        ''' Shared by all instances. Each call passes the businessContext so that log entries can be
        ''' tied to the caller.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Returns "SUCCESS" or an error text and never throws. oResponseMessage changes only when
        ''' ProcessSync is reached.
        ''' </summary>
        Public Function Process(ByVal businessContext As API.Core.BusinessContext, ByRef oResponseMessage As Messages.Response) As String

            ' Each exit path assigns this before the Return: a validation failure, each Exit Try
            ' branch, the success line, and the catch block.
            Dim _ReturnValue As String

            ' Starts empty so ValidateParameterValues can append its messages to it. Any text it
            ' holds afterwards means validation failed.
            Dim _Status As String = ""

            Try
                ' Validation runs first and calls Trim on the raw fields. A field left as Nothing
                ' throws there and comes back through the catch as "Error : " plus the exception
                ' message.
                If Not ValidateParameterValues(businessContext, _Status) Then
                    ' The logged status can span several lines. For example, a blank currency and
                    ' a blank verbal code produce two newline-terminated messages in one entry.
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    ' Exit Try jumps past End Try to the Return. No request is sent, and the
                    ' caller's oResponseMessage keeps whatever it held.
                    Exit Try
                End If


                If oRequestMessage.PaymentHandler.Length > 0 Then
                    ' Fills htPaymentHandler from the cached interface parameter store, looked up
                    ' by the handler name alone.
                    oRequestMessage.htPaymentHandler = CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
                Else
                    _Status = "Error: Receipt type used is not associated with any payment handler"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                If oRequestMessage.MerchantID.Length > 0 Then
                    ' Merchant settings are looked up by the handler name together with the
                    ' merchant ID. The same merchant ID under a different handler can therefore
                    ' return a different or empty set.
                    oRequestMessage.htMerchant = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
                Else
                    _Status = "Error: Receipt type used is not associated with any merchant logon"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                ' Both lookups run before their results are checked, so a blank merchant ID is
                ' reported ahead of an unconfigured handler.
                If oRequestMessage.htPaymentHandler.Count < 1 Then
                    _Status = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                If oRequestMessage.htMerchant.Count < 1 Then
                    ' The handler name is joined into the text. For example, handler "H1" gives
                    ' "...for the payment handler H1 in APP014".
                    _Status = "Error: Merchant logon/id associated with this receipt type has not been configured for the payment handler " + oRequestMessage.PaymentHandler + " in APP014"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If


                ' Stays Nothing when AddToExtendData was never called.
                oRequestMessage.ExtendedData = _ExtendedData

                ' "SUCCESS" only means the send completed without an exception. Approval or
                ' decline is read from oResponseMessage.
                oResponseMessage = [Global].App.CurrentDeliveryStrategy.ProcessSync(oRequestMessage)
                ' This is reached only after ProcessSync returns. If ProcessSync throws, the
                ' assignment above never happens, so oResponseMessage keeps the caller's value and
                ' the catch block supplies the return text.
                _ReturnValue = "SUCCESS"

            Catch ex As Exception
                ' The full exception goes to the log, while the text returned to the caller below
                ' carries only ex.Message.
                _logger.Error(businessContext, $"Error : {System.Environment.NewLine}", ex)
                _ReturnValue = "Error : " & ex.Message
            End Try

            Return _ReturnValue

        End Function

        ''' <summary>
        ''' Only the currency, authorization reference, verbal code, handler and merchant ID are
        ''' required. Amount, card and customer fields are sent unchecked. Trim makes
        ''' whitespace-only values count as missing, and True comes back only when nothing was
        ''' appended.
        ''' </summary>
        Private Function ValidateParameterValues(businessContext As API.Core.BusinessContext, ByRef oStatus As String) As Boolean
            ' Each check tests the trimmed value, so a field set to "   " reduces to "" and is
            ' reported as missing, just like an empty one.
            If oRequestMessage.TransactionCurrency.Trim() = "" Then
                ' Every failed check appends one line ending in NewLine instead of returning
                ' early. All missing fields are reported together, in this order: currency,
                ' reference, verbal code, handler, merchant ID.
                oStatus = oStatus & "Transaction currency code is missing." & System.Environment.NewLine
            End If

            ' The settlement is tied to an earlier pre-authorization, so that reference must be
            ' present.
            If oRequestMessage.AuthReference.Trim = "" Then
                oStatus = oStatus & "Authorization reference number from the pre-authorization is not set in this settlement transaction." & System.Environment.NewLine
            End If

            ' The voice-obtained code is the second required half of the settlement, alongside
            ' AuthReference. A whitespace-only code fails here.
            If oRequestMessage.VerbalAuthorizationCode.Trim = "" Then
                oStatus = oStatus & "Verbal / Voice authorization code is missing." & System.Environment.NewLine
            End If

            If oRequestMessage.PaymentHandler.Trim() = "" Then
                oStatus = oStatus & "Payment Handler is missing." & System.Environment.NewLine
            End If
            If oRequestMessage.MerchantID.Trim() = "" Then
                oStatus = oStatus & "Merchant Id is missing." & System.Environment.NewLine
            End If

            ' oStatus arrives from Process as "", so it is still "" only when none of the five
            ' checks appended anything.
            If oStatus = "" Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Each property below is write-only and passes its value straight into the request without
        ''' checking it. Setting one twice keeps the last value, and none of them can be read back
        ''' from this class.
        ''' </summary>
        Public WriteOnly Property CustomerFirstName As String
            Set(value As String)
                oRequestMessage.CustomerFirstName = value
            End Set
        End Property

        Public WriteOnly Property CustomerLastName As String
            Set(value As String)
                oRequestMessage.CustomerLastName = value
            End Set
        End Property

        Public WriteOnly Property CustomerStreetAddressLine1 As String
            Set(value As String)
                oRequestMessage.CustomerStreetLine1 = value
            End Set
        End Property

        Public WriteOnly Property CustomerStreetAddressLine2 As String
            Set(value As String)
                oRequestMessage.CustomerStreetLine2 = value
            End Set
        End Property

        Public WriteOnly Property CustomerCity As String
            Set(value As String)
                oRequestMessage.CustomerCity = value
            End Set
        End Property

        Public WriteOnly Property CustomerState As String
            Set(value As String)
                oRequestMessage.CustomerState = value
            End Set
        End Property

        Public WriteOnly Property CustomerPostalCode As String
            Set(value As String)
                oRequestMessage.CustomerPostalCode = value
            End Set
        End Property

        Public WriteOnly Property CustomerCountry As String
            Set(value As String)
                oRequestMessage.CustomerCountry = value
            End Set
        End Property

        Public WriteOnly Property CustomerEMail As String
            Set(value As String)
                oRequestMessage.CustomerEMail = value
            End Set
        End Property

        Public WriteOnly Property CustomerPhone As String
            Set(value As String)
                oRequestMessage.CustomerPhone = value
            End Set
        End Property

        Public WriteOnly Property CustomerIPAddress As String
            Set(value As String)
                oRequestMessage.CustomerIPAddress = value
            End Set
        End Property

        Public WriteOnly Property PaymentHandler As String
            Set(value As String)
                ' The handler name is both a required field and the key for both cache lookups in
                ' Process.
                oRequestMessage.PaymentHandler = value
            End Set
        End Property
        Public WriteOnly Property MerchantLogon As String
            Set(value As String)
                ' MerchantLogon goes into the request as given. Validation and the merchant lookup
                ' use MerchantID, not this value.
                oRequestMessage.MerchantLogon = value
            End Set
        End Property
        Public WriteOnly Property MerchantID As String
            Set(value As String)
                ' MerchantID is required, and Process uses it as the second key of the merchant
                ' lookup.
                oRequestMessage.MerchantID = value
            End Set
        End Property

        Public WriteOnly Property CreditCardNumber As String
            Set(value As String)
                ' The card number, expiry, CVV and card type are forwarded exactly as set.
                ' Validation never reads them.
                oRequestMessage.CreditCardNumber = value
            End Set
        End Property
        Public WriteOnly Property CreditCardExpMonth As String
            Set(value As String)
                oRequestMessage.CreditCardExpMonth = value
            End Set
        End Property

        Public WriteOnly Property CreditCardExpYear As String
            Set(value As String)
                oRequestMessage.CreditCardExpYear = value
            End Set
        End Property
        Public WriteOnly Property CreditCardCVV As String
            Set(value As String)
                oRequestMessage.CreditCardCVV = value
            End Set
        End Property
        Public WriteOnly Property CardType As String
            Set(value As String)
                oRequestMessage.CardType = value
            End Set
        End Property
        ''' <summary>
        ''' The CreditCard-prefixed names fill the request's TransactionCurrency and
        ''' TransactionAmount, which are the fields validation reads.
        ''' </summary>
        Public WriteOnly Property CreditCardTransactionCurrency As String
            Set(value As String)
                oRequestMessage.TransactionCurrency = value
            End Set
        End Property

        Public WriteOnly Property CreditCardTransactionAmount As Decimal
            Set(value As Decimal)
                oRequestMessage.TransactionAmount = value
            End Set
        End Property

        Public WriteOnly Property TokenizeSale As Boolean
            Set(value As Boolean)
                ' Forwarded as given. The request receives whatever this Boolean holds, and
                ' nothing in this class reads it.
                oRequestMessage.TokenizeSale = value
            End Set
        End Property

        Public WriteOnly Property TimssReferenceCode As String
            Set(value As String)
                ' These three reference values pass through to the request unchanged and are not
                ' part of validation.
                oRequestMessage.TimssReferenceCode = value
            End Set
        End Property
        Public WriteOnly Property TimssCustomerIDReference As String
            Set(value As String)
                oRequestMessage.TimssCustomerIDReference = value
            End Set
        End Property
        Public WriteOnly Property TimssOrderNoReference As String
            Set(value As String)
                oRequestMessage.TimssOrderNoReference = value
            End Set
        End Property

        Public WriteOnly Property AuthReference As String
            Set(value As String)
                ' This must be the reference returned by the earlier pre-authorization. Validation
                ' rejects it only when it is blank, not when it holds a wrong value.
                oRequestMessage.AuthReference = value
            End Set
        End Property

        Public WriteOnly Property VerbalAuthorizationCode As String
            Set(value As String)
                ' Required alongside AuthReference. Validation fails if this code is missing or
                ' only whitespace.
                oRequestMessage.VerbalAuthorizationCode = value
            End Set
        End Property


        ''' <summary>
        ''' Same rules as in eCheckAuthorization: blank names are ignored, repeated names overwrite,
        ''' and keys are case-sensitive.
        ''' </summary>
        Public Sub AddToExtendData(ParamName As String, ParamValue As String)
            ' IsNullOrEmpty skips Nothing and "" only. A name such as " " passes this check and
            ' becomes its own key.
            If Not String.IsNullOrEmpty(ParamName) Then
                If _ExtendedData Is Nothing Then
                    ' Created lazily, so _ExtendedData stays Nothing until the first accepted
                    ' name.
                    _ExtendedData = New Dictionary(Of String, String)
                End If
                ' For example, adding ("Ref", "1") and then ("Ref", "2") leaves one entry, "2". A
                ' ParamValue of Nothing is stored as it is.
                If _ExtendedData.ContainsKey(ParamName) Then
                    _ExtendedData.Item(ParamName) = ParamValue
                Else
                    _ExtendedData.Add(ParamName, ParamValue)
                End If
            End If
        End Sub

    End Class

End Namespace
