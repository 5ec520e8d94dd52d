' Builds a reference-transaction request for a payment handler and sends it synchronously through
' the application's current delivery strategy. The write-only properties write straight into one
' request message held for the life of the instance, and AddToExtendData gathers extra name/value
' pairs that are attached just before sending. Process validates only the amount, handler,
' merchant id and profile id, logs and returns any validation messages, loads the handler and
' merchant parameter tables from the cache and rejects empty ones. On success it returns "SUCCESS"
' with the response in its ByRef argument, and every failure becomes an error string.
Namespace ThirdPartyInterfaces.PaymentHandlerInterface
Public Class ReferenceTransaction

    Private _ExtendedData As IDictionary(Of String, String) = Nothing
    ''' <summary>
    ''' One request object per instance, changed by the setters and by Process, so its state carries
    ''' over if Process is called more than once.
    ''' </summary>
    Private ReadOnly oRequestMessage As New TIMSS.Server.UniversalPaymentHandler.Messages.ReferenceTransactionRequest
    Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Returns "SUCCESS" or error text. oResponseMessage is assigned only when the delivery call
    ''' completes.
    ''' </summary>
    Public Function Process(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oResponseMessage As TIMSS.Server.UniversalPaymentHandler.Messages.Response) As String
        Dim sStatus As String = ""
        Try
            If Not ValidateParameterValues(businessContext, sStatus) Then
                ' Validation messages, one per line, are logged and then returned before any
                ' lookup.
                _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If

            ' Validation has already rejected a null or empty PaymentHandler, so Length is not
            ' called on Nothing here.
            If oRequestMessage.PaymentHandler.Length > 0 Then
                oRequestMessage.htPaymentHandler = Global.Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
            Else
                sStatus = "Error: Invalid payment handler" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If
            If oRequestMessage.MerchantID.Length > 0 Then
                ' Keyed by both the handler and the merchant id, so the merchant parameters depend
                ' on both values.
                oRequestMessage.htMerchant = Global.Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
            Else
                sStatus = "Error: Receipt type used is not associated with any merchant logon" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If
            ' Empty tables mean missing configuration. The handler is checked before the merchant,
            ' so that is the order the errors are reported in.
            If oRequestMessage.htPaymentHandler.Count < 1 Then
                sStatus = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If
            If oRequestMessage.htMerchant.Count < 1 Then
                sStatus = "Error: Merchant logon/id associated with this receipt type has not been configured for the payment handler " & oRequestMessage.PaymentHandler & " in APP014" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If

            ' Attached at send time, so every AddToExtendData call made before Process is
            ' included.
            oRequestMessage.ExtendedData = _ExtendedData
            oResponseMessage = [Global].App.CurrentDeliveryStrategy.ProcessSync(oRequestMessage)
            Return ("SUCCESS")

        Catch ex As Exception
            ' Exceptions from the lookups, from Count or from delivery end here and are returned
            ' as "Error : " followed by the message.
            _logger.[Error](businessContext, String.Format("Error : {0}", Environment.NewLine), ex)
            Return ("Error : " & ex.Message)
        End Try

    End Function
    Public WriteOnly Property CustomerFirstName() As String
        Set(value As String)
            oRequestMessage.CustomerFirstName = value
        End Set
    End Property
    Public WriteOnly Property CustomerLastName() As String
        Set(value As String)
            oRequestMessage.CustomerLastName = value
        End Set
    End Property
    Public WriteOnly Property CustomerStreetAddressLine1() As String
        Set(value As String)
            oRequestMessage.CustomerStreetLine1 = value
        End Set
    End Property
    Public WriteOnly Property CustomerStreetAddressLine2() As String
        Set(value As String)
            oRequestMessage.CustomerStreetLine2 = value
        End Set
    End Property
    Public WriteOnly Property CustomerCity() As String
        Set(value As String)
            oRequestMessage.CustomerCity = value
        End Set
    End Property
    Public WriteOnly Property CustomerState() As String
        Set(value As String)
            oRequestMessage.CustomerState = value
        End Set
    End Property
    Public WriteOnly Property CustomerPostalCode() As String
        Set(value As String)
            oRequestMessage.CustomerPostalCode = value
        End Set
    End Property
    Public WriteOnly Property CustomerCountry() As String
        Set(value As String)
            oRequestMessage.CustomerCountry = value
        End Set
    End Property
    Public WriteOnly Property CustomerEMail() As String
        Set(value As String)
            oRequestMessage.CustomerEMail = value
        End Set
    End Property
    Public WriteOnly Property CustomerPhone() As String
        Set(value As String)
            oRequestMessage.CustomerPhone = value
        End Set
    End Property
    Public WriteOnly Property CustomerIPAddress() As String
        Set(value As String)
            oRequestMessage.CustomerIPAddress = value
        End Set
    End Property
    Public WriteOnly Property PaymentHandler() As String
        Set(value As String)
            oRequestMessage.PaymentHandler = value
        End Set
    End Property
    Public WriteOnly Property MerchantLogon() As String
        Set(value As String)
            oRequestMessage.MerchantLogon = value
        End Set
    End Property
    Public WriteOnly Property MerchantID() As String
        Set(value As String)
            oRequestMessage.MerchantID = value
        End Set
    End Property
    Public WriteOnly Property CreditCardNumber() As String
        Set(value As String)
            oRequestMessage.CreditCardNumber = value
        End Set
    End Property
    Public WriteOnly Property CreditCardExpMonth() As String
        Set(value As String)
            oRequestMessage.CreditCardExpMonth = value
        End Set
    End Property
    Public WriteOnly Property CreditCardExpYear() As String
        Set(value As String)
            oRequestMessage.CreditCardExpYear = value
        End Set
    End Property
    Public WriteOnly Property CreditCardCVV() As String
        Set(value As String)
            oRequestMessage.CreditCardCVV = value
        End Set
    End Property
    Public WriteOnly Property CreditCardTransactionCurrency() As String
        Set(value As String)
            oRequestMessage.TransactionCurrency = value
        End Set
    End Property
    ''' <summary>
    ''' Must be greater than zero. If it is never set it stays at 0 and fails validation.
    ''' </summary>
    Public WriteOnly Property CreditCardTransactionAmount() As Decimal
        Set(value As Decimal)
            oRequestMessage.TransactionAmount = value
        End Set
    End Property
    ''' <summary>
    ''' Passed through to the request and not checked here.
    ''' </summary>
    Public WriteOnly Property TokenizeSale() As Boolean
        Set(value As Boolean)
            oRequestMessage.TokenizeSale = value
        End Set
    End Property
    Public WriteOnly Property TimssReferenceCode() As String
        Set(value As String)
            oRequestMessage.TimssReferenceCode = value
        End Set
    End Property
    Public WriteOnly Property TimssCustomerIDReference() As String
        Set(value As String)
            oRequestMessage.TimssCustomerIDReference = value
        End Set
    End Property
    Public WriteOnly Property TimssOrderNoReference() As String
        Set(value As String)
            oRequestMessage.TimssOrderNoReference = value
        End Set
    End Property
    ''' <summary>
    ''' Required: an empty value fails validation with the profile or network reference message.
    ''' </summary>
    Public WriteOnly Property ProfileID() As String
        Set(value As String)
            oRequestMessage.ProfileID = value
        End Set
    End Property
    ''' <summary>
    ''' Passed through to the request without validation.
    ''' </summary>
    Public WriteOnly Property ReferenceTransactionType() As String
        Set(value As String)
            oRequestMessage.ReferenceTransactionType = value
        End Set
    End Property


    ''' <summary>
    ''' Unlike recurring billing, no card fields are required here. Each failing check adds one
    ''' line, and the result is True only if none fail. Example: amount 10, handler and merchant
    ''' set, empty ProfileID gives one line and returns False.
    ''' </summary>
    Private Function ValidateParameterValues(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oStatus As String) As Boolean
        If oRequestMessage.TransactionAmount <= 0 Then
            oStatus = oStatus & "Transaction amount is missing or it has invalid amount." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.PaymentHandler) Then
            oStatus = oStatus & "Payment Handler is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.MerchantID) Then
            oStatus = oStatus & "Merchant Id is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.ProfileID) Then
            oStatus = oStatus & "Profile or Payment Network Reference is missing." & Environment.NewLine
        End If
        Return (String.IsNullOrEmpty(oStatus))
    End Function

    ''' <summary>
    ''' A null or empty name is ignored, the dictionary is created on first use, and a repeated name
    ''' replaces the earlier value instead of raising a duplicate-key error.
    ''' </summary>
    Public Sub AddToExtendData(ParamName As String, ParamValue As String)
        If Not String.IsNullOrEmpty(ParamName) Then
            If _ExtendedData Is Nothing Then
                _ExtendedData = New Generic.Dictionary(Of String, String)
            End If
            If _ExtendedData.ContainsKey(ParamName) Then
                _ExtendedData(ParamName) = ParamValue
            Else
                _ExtendedData.Add(ParamName, ParamValue)
            End If

        End If
    End Sub
End Class
End Namespace
