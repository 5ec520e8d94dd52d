' Builds an electronic check authorization request, checks the account holder, bank and
' transaction details, and sends it synchronously through the application's current delivery
' strategy. Callers set the write-only properties and optional extended data, then call Process.
' Process first loads the payment handler's configuration, then runs ValidateParameterValues,
' which gathers every missing field into one message. It then loads the merchant configuration and
' rejects empty configuration before dispatch. Failures come back as logged error strings,
' exceptions as "Error : " plus the message, and "SUCCESS" after the dispatch returns.
Imports Milerel.Logging
Imports TIMSS.Server.UniversalPaymentHandler
Imports TIMSS.Server.UniversalPaymentHandler.Messages
Imports System.Reflection
Imports TIMSS.Messaging

Namespace ThirdPartyInterfaces.PaymentHandlerInterface

    Public Class eCheckAuthorization
        ''' <summary>
        ''' One request per instance, filled by the property setters and sent by Process; the
        ''' instance keeps its values, so a second Process call resends them together with any newly
        ''' set ones.
        ''' </summary>
        Dim oRequestMessage As New Messages.eCheckAuthorizationRequest
        ''' <summary>
        ''' Created lazily by AddToExtendData; if that is never called, Nothing is passed as the
        ''' request's extended data.
        ''' </summary>
        Private _ExtendedData As IDictionary(Of String, String) = Nothing

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Checks run in a fixed order and the first failing step ends processing through Exit Try,
        ''' leaving oResponseMessage unassigned. The returned string is "SUCCESS", a validation
        ''' message or an error text.
        ''' </summary>
        Public Function Process(ByVal businessContext As API.Core.BusinessContext, ByRef oResponseMessage As Messages.Response) As String

            Dim _ReturnValue As String

            Dim _Status As String = ""

            Try
                ' Unlike Inquire, the handler is read here before validation, so a Nothing handler
                ' throws on Length and is reported through the Catch branch rather than as a
                ' validation message.
                If oRequestMessage.PaymentHandler.Length > 0 Then
                    oRequestMessage.htPaymentHandler = CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
                Else
                    _Status = "Error: Receipt type used is not associated with any payment handler"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                ' Validation gathers all missing fields at once, so the caller gets a multi-line
                ' message rather than one failure at a time.
                If Not ValidateParameterValues(businessContext, _Status) Then
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                ' Merchant configuration is keyed by the handler and merchant id pair.
                If oRequestMessage.MerchantID.Length > 0 Then
                    oRequestMessage.htMerchant = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
                Else
                    _Status = "Error: Receipt type used is not associated with any merchant logon"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                ' Empty cached configuration is reported as unconfigured setup, separately from
                ' missing input.
                If oRequestMessage.htPaymentHandler.Count < 1 Then
                    _Status = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                If oRequestMessage.htMerchant.Count < 1 Then
                    _Status = "Error: Merchant logon/id associated with this receipt type  has not been configured for the payment handler " + oRequestMessage.PaymentHandler + " in APP014"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                oRequestMessage.ExtendedData = _ExtendedData

                ' "SUCCESS" reflects only that the synchronous dispatch returned; what the
                ' response contains is left to the caller.
                oResponseMessage = [Global].App.CurrentDeliveryStrategy.ProcessSync(oRequestMessage)
                _ReturnValue = "SUCCESS"

            Catch ex As Exception
                ' Exceptions from the cache lookups, from the Trim calls during validation or from
                ' the dispatch all end here.
                _logger.Error(businessContext, $"Error : {System.Environment.NewLine}", ex)
                _ReturnValue = "Error : " & ex.Message
            End Try

            Return _ReturnValue

        End Function

        ''' <summary>
        ''' Appends one newline-terminated line per problem to oStatus and returns True only if
        ''' oStatus is empty at the end; because Process passes an empty status, any message means
        ''' failure.
        ''' </summary>
        Private Function ValidateParameterValues(businessContext As API.Core.BusinessContext, ByRef oStatus As String) As Boolean
            ' The name fails only when both parts are empty, so a first or a last name alone is
            ' accepted.
            If String.IsNullOrEmpty(oRequestMessage.CustomerLastName) _
            AndAlso
                String.IsNullOrEmpty(oRequestMessage.CustomerFirstName) Then
                oStatus = oStatus & "Account holder's name is missing." & System.Environment.NewLine
            End If
            ' The address checks call Trim, so whitespace-only values count as missing, and a
            ' Nothing value throws and ends in the Catch branch of Process.
            If oRequestMessage.CustomerStreetLine1.Trim() = "" Then
                oStatus = oStatus & "Account holder's street address is missing." & System.Environment.NewLine
            End If
            If oRequestMessage.CustomerCity.Trim() = "" Then
                oStatus = oStatus & "Account holder's city is missing." & System.Environment.NewLine
            End If
            If oRequestMessage.CustomerState.Trim() = "" Then
                oStatus = oStatus & "Account holder's state is missing." & System.Environment.NewLine
            End If
            If oRequestMessage.CustomerPostalCode.Trim() = "" Then
                oStatus = oStatus & "Account holder's postal code is missing." & System.Environment.NewLine
            End If
            If oRequestMessage.CustomerCountry.Trim() = "" Then
                oStatus = oStatus & "Account holder's country is missing." & System.Environment.NewLine
            End If
            If String.IsNullOrEmpty(oRequestMessage.RoutingNumber) Then
                oStatus = oStatus & "Bank routing number is missing." & System.Environment.NewLine
            End If
            If String.IsNullOrEmpty(oRequestMessage.AccountNumber) Then
                oStatus = oStatus & "Bank account number is missing." & System.Environment.NewLine
            End If
            ' Check number, check type and identity rules apply only when the handler equals
            ' "VERISIGN".
            If oRequestMessage.PaymentHandler = "VERISIGN" Then
                If String.IsNullOrEmpty(oRequestMessage.CheckNumber) Then
                    oStatus = oStatus & "Check number is missing." & System.Environment.NewLine
                End If

                ' Type "C" needs SSN, type "P" needs driver license details only when SSN is
                ' empty, and any other non-empty type adds no identity check.
                If String.IsNullOrEmpty(oRequestMessage.CheckType) Then
                    oStatus = oStatus & "Check type is missing." & System.Environment.NewLine
                ElseIf oRequestMessage.CheckType = "C" AndAlso String.IsNullOrEmpty(oRequestMessage.SSN) Then ''if corporate(C), ssn is required
                    oStatus = oStatus & "Federal tax ID is missing." & System.Environment.NewLine
                ElseIf oRequestMessage.CheckType = "P" AndAlso String.IsNullOrEmpty(oRequestMessage.SSN) Then
                    If String.IsNullOrEmpty(oRequestMessage.DriverLicenseNumber) Then
                        oStatus = oStatus & "Driver license number is missing." & System.Environment.NewLine
                    ElseIf String.IsNullOrEmpty(oRequestMessage.DriverLicenseStateCode) Then
                        oStatus = oStatus & "Driver license state code is missing." & System.Environment.NewLine
                    End If
                End If
            End If


            ' Zero or negative amounts fail; for example, 0.00 and -5 both add this message.
            If oRequestMessage.TransactionAmount <= 0 Then
                oStatus = oStatus & "Transaction amount is missing or it has invalid amount." & System.Environment.NewLine
            End If
            ' Repeats the handler check with Trim, so a whitespace-only handler passes the Length
            ' check in Process but is rejected here.
            If oRequestMessage.PaymentHandler.Trim() = "" Then
                oStatus = oStatus & "Payment Handler is missing." & System.Environment.NewLine
            End If
            If oRequestMessage.MerchantID.Trim() = "" Then
                oStatus = oStatus & "Merchant Id is missing." & System.Environment.NewLine
            End If
            ' Merchant logon is required here, while Inquire does not check it.
            If oRequestMessage.MerchantLogon.Trim() = "" Then
                oStatus = oStatus & "Merchant Logon is missing." & System.Environment.NewLine
            End If

            If oStatus = "" Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Each setter writes straight into the pending request; there are no getters, so values
        ''' cannot be read back from this class.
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
                oRequestMessage.PaymentHandler = value
            End Set
        End Property

        Public WriteOnly Property MerchantLogon As String
            Set(value As String)
                oRequestMessage.MerchantLogon = value
            End Set
        End Property

        Public WriteOnly Property MerchantID As String
            Set(value As String)
                oRequestMessage.MerchantID = value
            End Set
        End Property

        Public WriteOnly Property RoutingNumber As String
            Set(value As String)
                oRequestMessage.RoutingNumber = value
            End Set
        End Property

        Public WriteOnly Property AccountNumber As String
            Set(value As String)
                oRequestMessage.AccountNumber = value
            End Set
        End Property

        Public WriteOnly Property AccountType As String
            Set(value As String)
                oRequestMessage.AccountType = value
            End Set
        End Property

        Public WriteOnly Property CheckNumber As String
            Set(value As String)
                oRequestMessage.CheckNumber = value
            End Set
        End Property

        Public WriteOnly Property CheckType As String
            Set(value As String)
                oRequestMessage.CheckType = value
            End Set
        End Property

        Public WriteOnly Property DriverLicenseNumber As String
            Set(value As String)
                oRequestMessage.DriverLicenseNumber = value
            End Set
        End Property

        Public WriteOnly Property DriverLicenseStateCode As String
            Set(value As String)
                oRequestMessage.DriverLicenseStateCode = value
            End Set
        End Property

        ''' <summary>
        ''' Used by the VERISIGN rules as the identity value for both check types "C" and "P".
        ''' </summary>
        Public WriteOnly Property SSN As String
            Set(value As String)
                oRequestMessage.SSN = value
            End Set
        End Property
        Public WriteOnly Property BirthDate As Date
            Set(value As Date)
                oRequestMessage.BirthDate = value
            End Set
        End Property


        ''' <summary>
        ''' Must be above zero, or validation rejects the request.
        ''' </summary>
        Public WriteOnly Property TransactionAmount As Decimal
            Set(value As Decimal)
                oRequestMessage.TransactionAmount = value
            End Set
        End Property

        Public WriteOnly Property TimssReferenceCode As String
            Set(value As String)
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
        ''' <summary>
        ''' Behaves as Inquire.AddToExtendData does: ignores a null or empty name, creates the
        ''' dictionary on first use and overwrites an existing key.
        ''' </summary>
        Public Sub AddToExtendData(ParamName As String, ParamValue As String)
            If Not String.IsNullOrEmpty(ParamName) Then
                If _ExtendedData Is Nothing Then
                    _ExtendedData = New Dictionary(Of String, String)
                End If
                If _ExtendedData.ContainsKey(ParamName) Then
                    _ExtendedData.Item(ParamName) = ParamValue
                Else
                    _ExtendedData.Add(ParamName, ParamValue)
                End If
            End If
        End Sub
    End Class
End Namespace
