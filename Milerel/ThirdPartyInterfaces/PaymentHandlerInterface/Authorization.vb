' Collects the fields of one card authorization request through write-only properties, checks
' them, attaches cached payment handler and merchant configuration, and sends the request
' synchronously through the application's current delivery strategy. Every setter and
' AddToExtendData writes into the single request object held by the instance, so all of them must
' be called before Process. Process loads the handler parameters, runs ValidateParameterValues,
' then loads the merchant parameters and requires both sets to be non-empty before sending. It
' reports the outcome as a string, either "SUCCESS" once the send returns or an error text that
' has also been logged. The reply itself comes back through the ByRef response argument.
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.DirectoryServices.Protocols
Imports Milerel.Logging

Namespace ThirdPartyInterfaces.PaymentHandlerInterface

Public Class Authorization

    ''' <summary>
    ''' One request per instance: the setters fill it, validation may rewrite its city, and Process
    ''' adds the lookup tables and extended data to it. A second Process call resends whatever it
    ''' holds at that point.
    ''' </summary>
    Private oRequestMessage As New TIMSS.Server.UniversalPaymentHandler.Messages.AuthorizationRequest
    Private Shared ReadOnly _logger As Logging.Logger = LogManager.GetCurrentClassLogger()
    Private _CardType As String
    ''' <summary>
    ''' Stays Nothing until AddToExtendData receives a named entry, so a request built without
    ''' extended data is sent with ExtendedData set to Nothing.
    ''' </summary>
    Private _ExtendedData As IDictionary(Of String, String) = Nothing

    ''' <summary>
    ''' Returns "SUCCESS" whenever ProcessSync comes back without throwing, so the status says
    ''' nothing about whether the handler approved the charge; callers must inspect
    ''' oResponseMessage. Every failure before the send leaves oResponseMessage untouched.
    ''' </summary>
    Public Function Process(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oResponseMessage As TIMSS.Server.UniversalPaymentHandler.Messages.Response) As String
        Dim sStatus As String = ""

        Try
            ' The handler parameters are loaded before validation runs, so an empty handler name
            ' is reported by this branch rather than by the validation messages.
            If oRequestMessage.PaymentHandler.Length > 0 Then
                oRequestMessage.htPaymentHandler = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
            Else
                _logger.Error(businessContext, "Error: Receipt type used is not associated with any payment handler")
                sStatus = "Error: Receipt type used is not associated with any payment handler"
                Return sStatus
            End If

            ' Validation returns all missing fields at once, one per line, and the whole block
            ' becomes the returned status. For example, an empty last name and an empty card
            ' number give two lines and False.
            If ValidateParameterValues(businessContext, sStatus) = False Then
                _logger.Error(businessContext, sStatus)
                Return sStatus
            End If

            If oRequestMessage.MerchantID.Length > 0 Then
                oRequestMessage.htMerchant = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
            Else
                sStatus = "Error: Receipt type used is not associated with any merchant logon"
                _logger.Error(businessContext, sStatus)
                Return sStatus
            End If

            ' Both lookups have finished by here. An empty table for either the handler or the
            ' merchant stops the request, with the handler checked first.
            If oRequestMessage.htPaymentHandler.Count < 1 Then
                sStatus = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)"
                _logger.Error(businessContext, sStatus)
                Return sStatus
            End If

            If oRequestMessage.htMerchant.Count < 1 Then
                sStatus = "Error: Merchant logon/id associated with this receipt type  has not been configured for the payment handler " + oRequestMessage.PaymentHandler + " in APP014"
                _logger.Error(businessContext, sStatus)
                Return sStatus
            End If

            ' Hands over the dictionary built by AddToExtendData, or Nothing if it was never
            ' called.
            oRequestMessage.ExtendedData = _ExtendedData
            ' The delivery strategy must implement the synchronous processor interface; if it does
            ' not, the cast throws and the Catch below returns the error text instead.
            oResponseMessage = CType(App.CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequestMessage)
            Return "SUCCESS"

        Catch ex As Exception
            ' Any exception raised from the lookups, validation or send ends here, including the
            ' one thrown when a field that validation trims is Nothing. The caller gets "Error : "
            ' followed by the exception message.
            _logger.Error(businessContext, String.Format("Error : {0}", Environment.NewLine), ex)
            Return "Error : " & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Appends one line to oStatus for each missing or invalid field instead of stopping at the
    ''' first, and returns True only when nothing was appended. Process passes an empty string, so
    ''' any text already in oStatus would also count as failure.
    ''' </summary>
    Private Function ValidateParameterValues(ByVal businessContext As Milerel.API.Core.BusinessContext, ByRef oStatus As String) As Boolean

        If (oRequestMessage.CustomerLastName.Trim() = "") Then
            oStatus = oStatus + "Card holder's last name is missing." + Environment.NewLine
        End If

        ' For the VERISIGN handler, only the last name is required among the card holder details;
        ' the address, city and country checks below are skipped.
        If oRequestMessage.PaymentHandler <> "VERISIGN" Then
            If (oRequestMessage.CustomerFirstName.Trim() = "") Then
                oStatus = oStatus + "Card holder's first name is missing." + Environment.NewLine
            End If

            If (oRequestMessage.CustomerStreetLine1.Trim() = "") Then
                oStatus = oStatus + "Card holder's street address is missing." + Environment.NewLine
            End If

            If (oRequestMessage.CustomerCity.Trim() = "") Then
                ' A blank city is filled from a cached default parameter instead of being
                ' reported, which changes the request that will be sent.
                oRequestMessage.CustomerCity = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("CYBERSOURCE", "DEFAULT_CITY_IF_NULL", Nothing)
            End If

            If (oRequestMessage.CustomerCountry.Trim() = "USA") Then    'Cybersource requires state for USA cards only.  Hence its inside of this IF block
                If (oRequestMessage.CustomerState.Trim() = "") Then
                    oStatus = oStatus + "Card holder's state is missing." + Environment.NewLine
                End If

                If (oRequestMessage.CustomerPostalCode.Trim() = "") Then
                    oStatus = oStatus + "Card holder's postal code is missing." + Environment.NewLine
                End If
            End If

            ' This check runs after the USA test, so an empty country skips the state and postal
            ' code checks and is reported once here.
            If (oRequestMessage.CustomerCountry.Trim() = "") Then
                oStatus = oStatus + "Card holder's country is missing." + Environment.NewLine
            End If
        End If

        If (oRequestMessage.CreditCardNumber.Trim() = "") Then
            oStatus = oStatus + "Credit card number is missing." + Environment.NewLine
        End If

        If (oRequestMessage.CreditCardExpMonth.Trim() = "") Then
            oStatus = oStatus + "Credit card expiration month is missing." + Environment.NewLine
        End If

        If (oRequestMessage.CreditCardExpYear.Trim() = "") Then
            oStatus = oStatus + "Credit card expiration year is missing." + Environment.NewLine
        End If

        If (oRequestMessage.TransactionCurrency.Trim() = "") Then
            oStatus = oStatus + "Transaction currency code is missing." + Environment.NewLine
        End If

        ' Zero counts as invalid as well as negative amounts; for example, 0.00 fails and 0.01
        ' passes.
        If (oRequestMessage.TransactionAmount <= 0) Then
            oStatus = oStatus + "Transaction amount is missing or it has invalid amount." + Environment.NewLine
        End If

        If (oRequestMessage.TimssReferenceCode.Trim() = "") Then
            oStatus = oStatus + "Milerel reference code for the transaction is not set." + Environment.NewLine
        End If

        ' Process has already required a non-zero length, so this only catches a handler name made
        ' of whitespace.
        If (oRequestMessage.PaymentHandler.Trim() = "") Then
            oStatus = oStatus + "Payment Handler is missing." + Environment.NewLine
        End If

        ' An empty merchant ID fails here, before Process reaches its own merchant length check.
        If (oRequestMessage.MerchantID.Trim() = "") Then
            oStatus = oStatus + "Merchant Id is missing." + Environment.NewLine
        End If

        If (oRequestMessage.MerchantLogon.Trim() = "") Then
            oStatus = oStatus + "Merchant Logon is missing." + Environment.NewLine
        End If

        If oStatus = "" Then
            Return True
        Else
            Return False
        End If
    End Function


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
    ''' Also selects the cached configuration loaded in Process and decides whether the VERISIGN
    ''' shortcut in validation applies.
    ''' </summary>
    Public WriteOnly Property PaymentHandler() As String
        Set(ByVal value As String)
            oRequestMessage.PaymentHandler = value
        End Set
    End Property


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


    ''' <summary>
    ''' Not checked by validation, so an empty value is sent as given.
    ''' </summary>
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


    Public WriteOnly Property CreditCardTransactionCurrency() As String
        Set(ByVal value As String)
            oRequestMessage.TransactionCurrency = value
        End Set
    End Property


    ''' <summary>
    ''' Must be greater than zero when Process runs, otherwise validation rejects the request.
    ''' </summary>
    Public WriteOnly Property CreditCardTransactionAmount() As Decimal
        Set(ByVal value As Decimal)
            oRequestMessage.TransactionAmount = value
        End Set
    End Property

    Public WriteOnly Property TokenizeSale() As Boolean
        Set(ByVal value As Boolean)
            oRequestMessage.TokenizeSale = value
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
    ''' Ignores a Nothing or empty name. Setting the same name twice keeps only the last value, and
    ''' the dictionary is created on the first accepted entry.
    ''' </summary>
    Public Sub AddToExtendData(ByVal ParamName As String, ByVal ParamValue As String)
        If String.IsNullOrEmpty(ParamName) = False Then
            If _ExtendedData Is Nothing Then _ExtendedData = New Dictionary(Of String, String)
            If _ExtendedData.ContainsKey(ParamName) Then
                _ExtendedData.Item(ParamName) = ParamValue
            Else
                _ExtendedData.Add(ParamName, ParamValue)
            End If
        End If
    End Sub

End Class

End Namespace
