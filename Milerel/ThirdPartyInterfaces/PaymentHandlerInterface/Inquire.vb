' Builds an inquiry request for a payment handler and sends it synchronously through the
' application's current delivery strategy. Callers first fill the request through the write-only
' properties and optional AddToExtendData calls, then call Process. Process validates the handler
' and merchant id, loads their configuration from the cache store, attaches the extended data and
' dispatches. Every failure becomes a logged error string as the return value, and "SUCCESS" is
' returned only after the dispatch returns.
Imports Milerel.Logging
Imports TIMSS.Server.UniversalPaymentHandler
Imports TIMSS.Server.UniversalPaymentHandler.Messages
Imports System.Reflection
Imports TIMSS.Messaging


Namespace ThirdPartyInterfaces.PaymentHandlerInterface

    Public Class Inquire
        ''' <summary>
        ''' Stays Nothing until AddToExtendData is first called with a non-empty name, so a request
        ''' sent without extended data carries Nothing.
        ''' </summary>
        Private _ExtendedData As IDictionary(Of String, String) = Nothing

        ''' <summary>
        ''' Single request message per instance; every property setter writes straight into it and
        ''' Process sends it, so the properties must be set before Process is called.
        ''' </summary>
        Private oRequestMessage As New InquireRequest

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Runs the checks in order and stops at the first failure through Exit Try, leaving
        ''' oResponseMessage unassigned. Any exception, including one from the cache lookups or the
        ''' dispatch, is logged and returned as "Error : " plus its message.
        ''' </summary>
        Public Function Process(ByVal businessContext As API.Core.BusinessContext, ByRef oResponseMessage As Messages.Response) As String

            Dim _ReturnValue As String

            Dim _Status As String = ""

            Try
                If Not ValidateParameterValues(businessContext, _Status) Then
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                ' Loads the handler's configured parameters from the cache; an empty result is not
                ' rejected here but by the Count check further down.
                If oRequestMessage.PaymentHandler.Length > 0 Then
                    oRequestMessage.htPaymentHandler = CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(oRequestMessage.PaymentHandler, Nothing)
                Else
                    _Status = "Error: Invalid payment handler"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                ' Merchant details are looked up by the handler and merchant id pair, not by
                ' merchant id alone.
                If oRequestMessage.MerchantID.Length > 0 Then
                    oRequestMessage.htMerchant = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(oRequestMessage.PaymentHandler, oRequestMessage.MerchantID, Nothing)
                Else
                    _Status = "Error: Receipt type used is not associated with any merchant logon"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                ' An empty parameter set means the name was given but has no configuration, which
                ' gets its own message distinct from a missing name.
                If oRequestMessage.htPaymentHandler.Count < 1 Then
                    _Status = "Error: Payment handler associated with this receipt type has not been configured in the interface screen (APP014)"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If

                If oRequestMessage.htMerchant.Count < 1 Then
                    _Status = "Error: Merchant logon/id associated with this receipt type has not been configured for the payment handler " + oRequestMessage.PaymentHandler + " in APP014"
                    _logger.Error(businessContext, _Status)
                    _ReturnValue = _Status
                    Exit Try
                End If


                oRequestMessage.ExtendedData = _ExtendedData

                ' The response is handed back to the caller without being inspected, so "SUCCESS"
                ' means only that the synchronous call completed without throwing.
                oResponseMessage = [Global].App.CurrentDeliveryStrategy.ProcessSync(oRequestMessage)
                _ReturnValue = "SUCCESS"

            Catch ex As Exception
                _logger.Error(businessContext, $"Error : {System.Environment.NewLine}", ex)
                _ReturnValue = "Error : " & ex.Message
            End Try

            Return _ReturnValue

        End Function

        ''' <summary>
        ''' Appends one newline-terminated line per missing value to oStatus and returns True only
        ''' when oStatus is still empty; with both values missing, oStatus holds two lines.
        ''' </summary>
        Private Function ValidateParameterValues(ByVal businessContext As API.Core.BusinessContext, ByRef oStatus As String) As Boolean

            If String.IsNullOrEmpty(oRequestMessage.PaymentHandler) Then
                oStatus = oStatus & "Payment Handler is missing." & System.Environment.NewLine
            End If
            If String.IsNullOrEmpty(oRequestMessage.MerchantID) Then
                oStatus = oStatus & "Merchant Id is missing." & System.Environment.NewLine
            End If
            Return String.IsNullOrEmpty(oStatus)
        End Function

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

        Public WriteOnly Property OriginalTransactionReference As String
            Set(value As String)
                oRequestMessage.OriginalTransactionReference = value
            End Set
        End Property
        Public Sub AddToExtendData(ParamName As String, ParamValue As String)
            If Not String.IsNullOrEmpty(ParamName) Then
                If _ExtendedData Is Nothing Then
                    _ExtendedData = New Dictionary(Of String, String)
                End If
                ' A repeated name overwrites the earlier value instead of throwing as
                ' Dictionary.Add would.
                If _ExtendedData.ContainsKey(ParamName) Then
                    _ExtendedData.Item(ParamName) = ParamValue
                Else
                    _ExtendedData.Add(ParamName, ParamValue)
                End If
            End If
        End Sub

    End Class
End Namespace
