' Builds a recurring-billing request for a payment handler and sends it synchronously through the
' application's current delivery strategy. Every write-only property writes straight into one
' request message that lives as long as the instance, so callers set the properties, optionally
' call AddToExtendData, then call Process. Process validates the fields and loads the handler and
' merchant parameter tables from the cached interface parameters. It rejects empty tables,
' attaches the extended data and returns "SUCCESS", giving the response through its ByRef
' argument. Any failure comes back as an error string instead of an exception.
Namespace ThirdPartyInterfaces.PaymentHandlerInterface
Public Class RecurringBilling

    ''' <summary>
    ''' Stays Nothing until AddToExtendData gets a non-empty name, and in that case Process passes
    ''' Nothing on as the request's ExtendedData.
    ''' </summary>
    Private _ExtendedData As IDictionary(Of String, String) = Nothing
    ''' <summary>
    ''' A single request object per instance: setters, the lookups in Process and the extended-data
    ''' assignment all change it, so its state carries over if Process is called more than once.
    ''' </summary>
    Private ReadOnly oRequestMessage As New TIMSS.Server.UniversalPaymentHandler.Messages.RecurringBillingRequest
    Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Returns "SUCCESS" or error text. oResponseMessage is assigned only on the success path, so
    ''' after any error it still holds whatever the caller passed in.
    ''' </summary>
    Public Function Process(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oResponseMessage As TIMSS.Server.UniversalPaymentHandler.Messages.Response) As String
        Dim sStatus As String = ""
        Try
            ' Validation messages come back unlogged, one per line, and no lookup or send is
            ' attempted.
            If Not ValidateParameterValues(businessContext, sStatus) Then
                Return (sStatus)
            End If

            ' Validation has already rejected a null or empty PaymentHandler, so Length is not
            ' called on Nothing here and this check does not fail at this point.
            If oRequestMessage.PaymentHandler.Length > 0 Then
                oRequestMessage.htPaymentHandler = Global.Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
            Else
                sStatus = "Error: Invalid payment handler" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If
            If oRequestMessage.MerchantID.Length > 0 Then
                ' The merchant table is keyed by both the handler and the merchant id, so it
                ' depends on PaymentHandler as well as MerchantID.
                oRequestMessage.htMerchant = Global.Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
            Else
                sStatus = "Error: Receipt type used is not associated with any merchant logon" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If
            ' An empty table means nothing is configured for this handler. Because this check runs
            ' before the merchant check, a missing handler setup is reported first.
            If oRequestMessage.htPaymentHandler.Count < 1 Then
                sStatus = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If
            If oRequestMessage.htMerchant.Count < 1 Then
                sStatus = "Error: Merchant logon/id associated with this receipt type has not been configured for the payment handler " & oRequestMessage.PaymentHandler & " in APP014" : _logger.Error(businessContext, sStatus) : Return (sStatus)
            End If

            ' Attached only now, so AddToExtendData calls made at any time before Process are
            ' included in the request.
            oRequestMessage.ExtendedData = _ExtendedData
            oResponseMessage = [Global].App.CurrentDeliveryStrategy.ProcessSync(oRequestMessage)
            Return ("SUCCESS")

        Catch ex As Exception
            ' Exceptions from the lookups, from Count on their results or from the delivery call
            ' all end here, and the caller gets "Error : " followed by the exception message.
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
    ''' <summary>
    ''' Names the handler whose parameters Process loads. It must be non-empty, or validation fails.
    ''' </summary>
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
    ''' <summary>
    ''' Used with PaymentHandler as the key for the merchant parameter lookup, and it must be
    ''' non-empty.
    ''' </summary>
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
    Public WriteOnly Property CardType() As String
        Set(value As String)
            oRequestMessage.CardType = value
        End Set
    End Property
    Public WriteOnly Property CreditCardTransactionCurrency() As String
        Set(value As String)
            oRequestMessage.TransactionCurrency = value
        End Set
    End Property
    ''' <summary>
    ''' Must be greater than zero. An amount that is never set stays at the Decimal default of 0 and
    ''' fails validation.
    ''' </summary>
    Public WriteOnly Property CreditCardTransactionAmount() As Decimal
        Set(value As Decimal)
            oRequestMessage.TransactionAmount = value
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
    ''' Only "A" triggers the begin-date and pay-period checks. Any other non-empty value skips
    ''' them, and an empty value is rejected.
    ''' </summary>
    Public WriteOnly Property Action() As String
        Set(value As String)
            oRequestMessage.Action = value
        End Set
    End Property
    Public WriteOnly Property ProfileName() As String
        Set(value As String)
            oRequestMessage.ProfileName = value
        End Set
    End Property
    ''' <summary>
    ''' Checked only when Action is "A", against the server's current date.
    ''' </summary>
    Public WriteOnly Property InstallmentBeginDate() As Date
        Set(value As Date)
            oRequestMessage.InstallmentBeginDate = value
        End Set
    End Property
    ''' <summary>
    ''' When Action is "A" it must be one of the eight codes listed in ValidateParameterValues.
    ''' </summary>
    Public WriteOnly Property PayPeriod() As String
        Set(value As String)
            oRequestMessage.PayPeriod = value
        End Set
    End Property
    Public WriteOnly Property Term() As Integer
        Set(value As Integer)
            oRequestMessage.Term = value
        End Set
    End Property
    Public WriteOnly Property OptinalTransaction() As String
        Set(value As String)
            oRequestMessage.OptinalTransaction = value
        End Set
    End Property
    Public WriteOnly Property OptinalTransactionAmount() As Decimal
        Set(value As Decimal)
            oRequestMessage.OptinalTransactionAmount = value
        End Set
    End Property
    Public WriteOnly Property OriginalTransactionReference() As String
        Set(value As String)
            oRequestMessage.OriginalTransactionReference = value
        End Set
    End Property

    ''' <summary>
    ''' Runs every check instead of stopping at the first failure and appends one line per failing
    ''' check to oStatus. It returns True only if oStatus is still empty. Example: an empty card
    ''' number plus an amount of 0 adds two lines and returns False. Process passes in an empty
    ''' string, so any existing text would also count as failure.
    ''' </summary>
    Private Function ValidateParameterValues(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oStatus As String) As Boolean
        If String.IsNullOrEmpty(oRequestMessage.CreditCardNumber) Then
            oStatus = oStatus & "Credit card number is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.CreditCardExpMonth) Then
            oStatus = oStatus & "Credit card expiration month is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.CreditCardExpYear) Then
            oStatus = oStatus & "Credit card expiration year is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.TransactionCurrency) Then
            oStatus = oStatus & "Transaction currency code is missing." & Environment.NewLine
        End If
        If oRequestMessage.TransactionAmount <= 0 Then
            oStatus = oStatus & "Transaction amount is missing or it has invalid amount." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.PaymentHandler) Then
            oStatus = oStatus & "Payment Handler is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.MerchantID) Then
            oStatus = oStatus & "Merchant Id is missing." & Environment.NewLine
        End If

        If String.IsNullOrEmpty(oRequestMessage.Action) Then
            oStatus = oStatus & "Recurring Billing Action is missing." & Environment.NewLine
        ElseIf oRequestMessage.Action = "A" Then
            ' A Date that was never set holds the type's default value, which equals Nothing here,
            ' so it is reported as missing rather than as a past date.
            If oRequestMessage.InstallmentBeginDate = Nothing Then
                oStatus = oStatus & "Recurring Billing Start Date is missing." & Environment.NewLine
            ElseIf oRequestMessage.InstallmentBeginDate < App.ServerDateTime.Date Then
                oStatus = oStatus & "Recurring Billing Start Date shall be a future date." & Environment.NewLine
            End If
            If String.IsNullOrEmpty(oRequestMessage.PayPeriod) Then
                oStatus = oStatus & "Recurring Billing Pay Period is missing." & Environment.NewLine
            ElseIf Not TIMSS.Common.Utilities.StringInArr(oRequestMessage.PayPeriod, {"WEEK", "BIWK", "SMMO", "FRWK", "MONT", "QTER", "SMYR", "YEAR"}) Then
                oStatus = oStatus & "Invalid Recurring Billing Pay Period." & Environment.NewLine
            End If
        End If

        If String.IsNullOrEmpty(oRequestMessage.Action) Then
            oStatus = oStatus & "Recurring Billing Action is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.Action) Then
            oStatus = oStatus & "Recurring Billing Action is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.Action) Then
            oStatus = oStatus & "Recurring Billing Action is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.Action) Then
            oStatus = oStatus & "Recurring Billing Action is missing." & Environment.NewLine
        End If
        If String.IsNullOrEmpty(oRequestMessage.Action) Then
            oStatus = oStatus & "Recurring Billing Action is missing." & Environment.NewLine
        End If

        ' Succeeds only when no check above appended anything.
        Return (String.IsNullOrEmpty(oStatus))
    End Function

    ''' <summary>
    ''' Ignores a null or empty name. The dictionary is created on first use, and a repeated name
    ''' overwrites the earlier value: adding ("X","1") and then ("X","2") leaves "2".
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
