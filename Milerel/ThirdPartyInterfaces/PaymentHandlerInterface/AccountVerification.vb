' Collects card holder, card and merchant data for an account verification request and sends it to
' the universal payment handler. Every setter and AddToExtendData write into one request message
' and one dictionary held by the instance, so an instance carries every value set so far into
' Process. Process loads the handler and merchant parameters from the cached interface
' configuration, validates the fields, attaches the extended data and sends the request
' synchronously. It reports the outcome as a string, SUCCESS or an error text, and hands back the
' response through its ByRef argument.
Imports TIMSS.ThirdPartyInterfaces
Imports System.Collections.Generic

Namespace ThirdPartyInterfaces.PaymentHandlerInterface
    ''' <summary>
    ''' This is an account verification class. 
    ''' </summary>
    Public Class AccountVerification

        ''' <summary>
        ''' Created with the instance and filled by the property setters; Process sends this same
        ''' object.
        ''' </summary>
        Private oRequestMessage As New TIMSS.Server.UniversalPaymentHandler.Messages.AccountVerificationRequest
        ''' <summary>
        ''' Stays Nothing until AddToExtendData is first called; Process then passes Nothing as the
        ''' extended data.
        ''' </summary>
        Private _ExtendedData As System.Collections.Generic.IDictionary(Of String, String) = Nothing

        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' This is the overloaded method that calls the Universal Payment Handler passing the parameters set earlier into the request message instance. 
        ''' </summary>
        ''' <param name="businessContext"></param>
        ''' <param name="oResponseMessage"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Process(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oResponseMessage As TIMSS.Server.UniversalPaymentHandler.Messages.Response) As String
            ' Must start empty because ValidateParameterValues appends its messages to it and
            ' treats any text as failure.
            Dim sStatus As String = ""
            Try

                ' The handler's parameter set is loaded by handler name before validation runs.
                If oRequestMessage.PaymentHandler.Length > 0 Then
                    oRequestMessage.htPaymentHandler = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
                Else
                    sStatus = "Error: Receipt type used is not associated with any payment handler"
                    _logger.Error(businessContext, sStatus)
                    Return sStatus
                End If

                ' All validation messages come back together in sStatus, separated by new lines.
                If Not ValidateParameterValues(businessContext, sStatus) Then
                    _logger.Error(businessContext, sStatus)
                    Return sStatus
                End If

                'this needs to come before any parameters are added to oRequestMessage.htPaymentHandler
                If oRequestMessage.MerchantID.Length > 0 Then
                    ' Merchant parameters are looked up by handler and merchant ID together.
                    oRequestMessage.htMerchant = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
                Else
                    sStatus = "Error: Receipt type used is not associated with any merchant logon"
                    _logger.Error(businessContext, sStatus)
                    Return sStatus
                End If

                'checking whether payment handler is populated with values
                If oRequestMessage.htPaymentHandler.Count < 1 Then
                    sStatus = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)"
                    _logger.Error(businessContext, sStatus)
                    Return sStatus
                End If
                'Checking whether Merchant Id parameters are populated with values
                If oRequestMessage.htMerchant.Count < 1 Then
                    sStatus = "Error: Merchant logon/id associated with this receipt type " & " has not been configured for the payment handler " & oRequestMessage.PaymentHandler & " in APP014"
                    _logger.Error(businessContext, sStatus)
                    Return sStatus
                End If

                'add extended payment data to paymnt request message
                oRequestMessage.ExtendedData = _ExtendedData

                'Process the request message via universal payment handler
                oResponseMessage = App.CurrentDeliveryStrategy.ProcessSync(oRequestMessage)

                ' SUCCESS means only that the call returned; checking the response content is left
                ' to the caller.
                sStatus = "SUCCESS"

                Return sStatus

            Catch ex As Exception

                ' Any exception in the steps above becomes an error string instead of being
                ' thrown; oResponseMessage then keeps the value it had when passed in.
                _logger.Error(businessContext, String.Format("Error : {0}", System.Environment.NewLine), ex)
                Return "Error : " & ex.Message

            End Try
        End Function

        'Checks for the data that are required to be present in the shopping cart before processing the payment and returns errormessage on failing the validation
        Private Function ValidateParameterValues(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oStatus As String) As Boolean
            ' A non-empty OriginalTransactionReference skips every card holder and card check,
            ' leaving only the handler and merchant requirements.
            If String.IsNullOrEmpty(oRequestMessage.OriginalTransactionReference) Then
                If oRequestMessage.CustomerLastName.Trim = "" Then
                    oStatus = oStatus & "Card holder's last name is missing." & Environment.NewLine
                End If

                ' For VERISIGN only the last name is required among the card holder fields.
                If oRequestMessage.PaymentHandler <> "VERISIGN" Then
                    If oRequestMessage.CustomerFirstName.Trim = "" Then
                        oStatus = oStatus & "Card holder's first name is missing." & Environment.NewLine
                    End If

                    If oRequestMessage.CustomerStreetLine1.Trim = "" Then
                        oStatus = oStatus & "Card holder's street address is missing." & Environment.NewLine
                    End If

                    If oRequestMessage.CustomerCity.Trim = "" Then
                        oStatus = oStatus & "Card holder's city is missing." & Environment.NewLine
                    End If

                    ' Only the exact value USA makes state and postal code required; a two-letter
                    ' country value does not.
                    If oRequestMessage.CustomerCountry.Trim = "USA" Then
                        If oRequestMessage.CustomerState.Trim = "" Then
                            oStatus = oStatus & "Card holder's state is missing." & Environment.NewLine
                        End If
                        If oRequestMessage.CustomerPostalCode.Trim = "" Then
                            oStatus = oStatus & "Card holder's postal code is missing." & Environment.NewLine
                        End If
                    End If

                    If oRequestMessage.CustomerCountry.Trim() = "" Then
                        oStatus = oStatus & "Card holder's country is missing." & Environment.NewLine
                    End If

                End If

                ' Card number, expiry month, expiry year and currency are all required unless an
                ' original transaction is referenced.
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
            End If

            ' Handler and merchant ID are checked in every case.
            If String.IsNullOrEmpty(oRequestMessage.PaymentHandler) Then
                oStatus = oStatus & "Payment Handler is missing." & Environment.NewLine
            End If

            If String.IsNullOrEmpty(oRequestMessage.MerchantID) Then
                oStatus = oStatus & "Merchant Id is missing." & Environment.NewLine
            End If

            ' Returns True only when no text was added; for example, a missing city and currency
            ' under a non-VERISIGN handler yield two lines and False.
            Return String.IsNullOrEmpty(oStatus)
        End Function
        'Property that are ment to be used with both Authorization and Verification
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
        'This property can contain both ISO2 and ISO3 code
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
        ''' The handler name is also the key for loading its parameters and decides whether the
        ''' VERISIGN rules apply.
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
        ''' Used with the handler name to load the merchant's parameter details in Process.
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
        ''' <summary>
        ''' Required by validation unless an original transaction reference is set.
        ''' </summary>
        Public WriteOnly Property CreditCardTransactionCurrency() As String
            Set(value As String)
                oRequestMessage.TransactionCurrency = value
            End Set
        End Property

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

        Public WriteOnly Property OriginalRequestToken() As String
            Set(value As String)
                oRequestMessage.OriginalRequestToken = value
            End Set
        End Property

        ''' <summary>
        ''' Setting a non-empty value switches validation to the reduced handler and merchant
        ''' checks.
        ''' </summary>
        Public WriteOnly Property OriginalTransactionReference() As String
            Set(ByVal value As String)
                oRequestMessage.OriginalTransactionReference = value
            End Set
        End Property

        ''' <summary>
        ''' Names that are null or empty are ignored; the dictionary is created on first use, and a
        ''' repeated name replaces the earlier value.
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

    End Class
End Namespace
