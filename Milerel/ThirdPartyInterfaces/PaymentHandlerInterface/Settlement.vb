' Builds a settlement request that captures a previously authorized card payment and sends it
' synchronously through the current delivery strategy. The caller sets fields on one
' SettlementRequest through write-only properties and optional AddToExtendData pairs, then calls
' Process. Process runs validation first, loads handler and merchant configuration from the
' interface cache, rejects the request if either table is empty, attaches the extended data and
' sends. The caller gets a status string and the handler's reply through the ByRef response; only
' the string "SUCCESS" means the message was sent.
Imports TIMSS.Server.UniversalPaymentHandler.Messages
Imports TIMSS.Client.Implementation
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core


Namespace ThirdPartyInterfaces.PaymentHandlerInterface
Public Class Settlement

    ''' <summary>
    ''' Created lazily by AddToExtendData; if no pair is ever added, the request goes out with
    ''' ExtendedData set to Nothing.
    ''' </summary>
    Dim _ExtendedData As IDictionary(Of String, String) = Nothing
    ''' <summary>
    ''' Holds every value set through the properties. Process reads and sends this same object, so
    ''' one instance carries one settlement's data.
    ''' </summary>
    Dim oRequestMessage As SettlementRequest = New SettlementRequest()
    ''' <summary>
    ''' One logger shared across all instances; each early return in Process writes its status text
    ''' here.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger


    ''' <summary>
    ''' Success means only that ProcessSync returned without throwing; the handler's own result must
    ''' be read from oResponseMessage. On any earlier return, oResponseMessage is left as the caller
    ''' passed it.
    ''' </summary>
    Public Function Process(ByVal businessContext As BusinessContext, ByRef oResponseMessage As Response) As String
        Dim Status As String = ""
        Try
            ' All failed checks are reported together, one per line, so the caller sees every
            ' missing field at once. Example: a blank AuthReference and a zero amount yield two
            ' lines, the amount line first.
            If ValidateParameterValues(businessContext, Status) = False Then
                _logger.Error(businessContext, Status)
                Return Status
            Else
                ' Validation's Trim test has already rejected an empty or whitespace-only handler,
                ' so this branch runs with a non-blank name.
                If oRequestMessage.PaymentHandler.Length > 0 Then
                    'Get Payment Handler Parameters for passed payment handler using interface cache store.
                    oRequestMessage.htPaymentHandler = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
                Else
                    'Set the status variable with approprate error message
                    Status = "Error: Receipt type used is not associated with any payment handler"
                    'Log the error message
                    _logger.Error(businessContext, Status)
                    Return Status
                End If

                ' The merchant lookup uses the handler name and the merchant id together; the same
                ' merchant id under a different handler reads a different configuration.
                If oRequestMessage.MerchantID.Length > 0 Then

                    'Get merchant parameters for passed payment handler and merchant using interface cache store.
                    oRequestMessage.htMerchant = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
                Else
                    'Set the status variable with approprate error message
                    Status = "Error: Receipt type used is not associated with any merchant logon"
                    'Log the error message
                    _logger.Error(businessContext, Status)
                    Return Status
                End If
                ' Count is checked only after both lookups have run, so the handler error wins
                ' when both tables are empty.
                If oRequestMessage.htPaymentHandler.Count < 1 Then
                    'Set the error status with approprate error message
                    Status = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)"
                    'Log the error
                    _logger.Error(businessContext, Status)
                    'return the error status
                    Return Status
                End If
                If oRequestMessage.htMerchant.Count < 1 Then
                    'Set the error status with approprate error message
                    Status = "Error: Merchant logon/id associated with this receipt type has not been configured for the payment handler " + oRequestMessage.PaymentHandler + " in APP014"
                    'Log the error
                    _logger.Error(businessContext, Status)
                    'return the error status
                    Return Status
                End If
            End If
            ' Placed after every check so a rejected request never has extended data attached.
            oRequestMessage.ExtendedData = _ExtendedData
            'pass the incoming message to the synchronous message processor
            oResponseMessage = DirectCast(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequestMessage)

            Return "SUCCESS"
        Catch ex As Exception
            ' Catches failures from the cache lookups, from the DirectCast of
            ' App.CurrentDeliveryStrategy, and from ProcessSync. The status returned carries only
            ' ex.Message, while the log keeps the whole exception.
            _logger.Error(businessContext, "Error : " & System.Environment.NewLine, ex)
            Return "Error : " & ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Function to validate parameters. Populate the error message if parameters are missing/invalid.
    ''' </summary>
    ''' <param name="businessContext">Business context Object</param>
    ''' <param name="oStatus">Process status</param>
    ''' <returns>Returns true if parameters are valid else returns false.</returns>
    Private Function ValidateParameterValues(ByVal businessContext As BusinessContext, ByRef oStatus As String) As Boolean
        'Check for transaction amount
        'If the transaction amount is not having valid value 
        If oRequestMessage.TransactionAmount <= 0 Then
            ' A negative amount is rejected the same way as zero: -10.00 and 0.00 both add this
            ' line.
            oStatus = oStatus & "Transaction amount is missing or it has invalid amount." & System.Environment.NewLine
        End If
        'Check for authetication reference.
        'If authreference is not set 
        If oRequestMessage.AuthReference.Trim = "" Then
            ' Trim makes a whitespace-only reference count as missing. If AuthReference is
            ' Nothing, Trim throws, and Process returns "Error : " plus the exception message
            ' instead of this validation text.
            oStatus = oStatus & "Authorization reference number from the pre-authorization is not set in this settlement transaction." & System.Environment.NewLine
        End If
        'Check for payment handler. If payment handler is not set
        If oRequestMessage.PaymentHandler.Trim = "" Then
            ' As with AuthReference, a PaymentHandler or MerchantID that is Nothing makes Trim
            ' throw, so the later checks never run and Process reports the exception instead.
            oStatus = oStatus & "Payment Handler is missing." & System.Environment.NewLine
        End If
        'Check for merchantID. If merchantID is not set.
        If oRequestMessage.MerchantID.Trim = "" Then
            oStatus = oStatus & "Merchant Id is missing." & System.Environment.NewLine
        End If
        ' An empty accumulated status is the only signal of validity; any appended line makes the
        ' request invalid.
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
    ''' <summary>
    ''' This value keys both cache lookups in Process and appears in the merchant-not-configured
    ''' message.
    ''' </summary>
    Public WriteOnly Property PaymentHandler() As String
        Set(ByVal value As String)
            oRequestMessage.PaymentHandler = value
        End Set
    End Property
    ''' <summary>
    ''' Carried on the request only; validation and the lookups use MerchantID instead.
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
    ''' <summary>
    ''' Sets the request's TransactionCurrency; validation does not look at it.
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
    ''' Required: validation rejects an empty or whitespace-only value.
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
    ''' An empty or null name does nothing. A second call with the same name replaces the value
    ''' rather than adding a duplicate: ("K","a") then ("K","b") leaves K = "b".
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
