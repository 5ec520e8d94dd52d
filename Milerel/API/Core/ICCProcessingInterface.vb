' Declares card and electronic check processing: authorizing receipts, keeping stored card
' profiles, credits and voids, follow-up transactions against an earlier answer id, inquiries, and
' checks on card numbers, expiry dates and routing numbers. Every operation has a ByRef Message,
' and most also have ByRef AuthCode or AuthReference. The implementer assigns these and the caller
' reads them after the call returns. All operations except PerformSecondaryTransaction take a
' payment handler and merchant id. Several settings are parameterized read-only properties keyed
' by that same pair, so each merchant can answer differently. ICreditCard bundles card and billing
' details into the single argument that Credit and VoidCredit take.
Imports TIMSS.Enumerations.CreditCardInfo

Namespace API.Core
''' <summary>
''' Authorize, CustomerProfile and Inquire are Subs, so their results exist only in ByRef arguments.
''' Credit, VoidCredit, PerformSecondaryTransaction and AuthorizeECheck also return a Long.
''' CustomerProfile hands back CustomerCreditCardProfileId through a ByRef Long, and
''' PerformSecondaryTransaction accepts a value of that name as input. ApprovedFlag, default "Y", is
''' PerformSecondaryTransaction's last parameter, as VB requires for Optional ones, so callers may
''' omit it.
''' </summary>
Public Interface ICCProcessingInterface

    ''' <summary>
    ''' Card data passed as one object. ExpirationDate and StartDate are full Date values,
    ''' IssuerNumber is an Integer, and the three OriginalCCAuth members hold a reference, token and
    ''' request type as strings.
    ''' </summary>
    Interface ICreditCard
        Property CardNumber() As String
        Property ExpirationDate() As Date
        Property CVV2Number() As String
        Property NameOnCard() As String
        Property Address() As String
        Property City() As String
        Property State() As String
        Property Zip() As String
        Property CountryCode() As String
        Property IssuerNumber() As Integer
        Property StartDate() As Date
        Property OriginalCCAuthReference() As String
        Property OriginalCCAuthToken() As String
        Property OriginalCCAuthRequestType() As String
    End Interface


    '/*-------------*/
    '/* Authorize   */
    '/*-------------*/
    Sub Authorize(ByVal RequestType As TIMSS.Enumerations.CreditCardInfo.RequestType, _
                    ByVal FARReceipt As BusinessObject, _
                    ByVal PreSettledFlag As Boolean, _
                    ByVal PaymentHandler As String, _
                    ByVal MerchantId As String, _
                    ByVal Application As String, _
                    ByRef AuthCode As String, _
                    ByRef AuthReference As String, _
                    ByRef Message As String)

    '/*---------------------*/
    '/* CustomerProfile     */
    '/*---------------------*/
    Sub CustomerProfile(ByVal RequestType As TIMSS.Enumerations.CreditCardInfo.RequestType, _
                                  ByVal BizContext As BusinessContext, _
                                  ByVal MasterCustomerId As String, _
                                  ByVal SubCustomerId As Integer, _
                                  ByVal CCNumber As String, _
                                  ByVal CCExpirationDate As Date, _
                                  ByVal Cvv2Number As String, _
                                  ByVal CreditCardType As String, _
                                  ByVal CCName As String, _
                                  ByVal AddressLine1 As String, _
                                  ByVal City As String, _
                                  ByVal State As String, _
                                  ByVal Zip As String, _
                                  ByVal Country As String, _
                                  ByVal CCStartDate As Date, _
                                  ByVal CCIssuerNumber As Integer, _
                                  ByVal OriginalToken As String, _
                                  ByVal Currency As String, _
                                  ByVal PaymentHandler As String, _
                                  ByVal MerchantId As String, _
                                  ByVal Application As String, _
                                  ByRef AuthCode As String, _
                                  ByRef AuthReference As String, _
                                  ByRef Message As String, _
                                  ByRef CustomerCreditCardProfileId As Long)

    '/*------------------*/
    '/*  Credit          */
    '/*------------------*/
    Function Credit(ByVal Voucher As BusinessObject, _
                    ByVal CreditCardInfo As ICreditCard, _
                    ByVal Currency As String, _
                    ByVal ReceiptNumber As Long, _
                    ByVal OriginalReceiptNumber As Long, _
                    ByVal Batch As String, _
                    ByVal PaymentHandler As String, _
                    ByVal MerchantId As String, _
                    ByVal Application As String, _
                    ByRef AuthCode As String, _
                    ByRef AuthReference As String, _
                    ByRef Message As String) As Long

    '/*------------------*/
    '/*  VoidCredit      */
    '/*------------------*/
    Function VoidCredit(ByVal RequestType As TIMSS.Enumerations.CreditCardInfo.RequestType, _
                    ByVal Voucher As BusinessObject, _
                    ByVal CreditCardInfo As ICreditCard, _
                    ByVal Currency As String, _
                    ByVal ReceiptNumber As Long, _
                    ByVal OriginalReceiptNumber As Long, _
                    ByVal Batch As String, _
                    ByVal PaymentHandler As String, _
                    ByVal MerchantId As String, _
                    ByRef Message As String) As Long


    '/*-----------------------------*/
    '/*  PerformSecondaryTransaction */
    '/*-----------------------------*/
    Function PerformSecondaryTransaction(ByVal BizContext As BusinessContext, _
                            ByVal OriginalCreditCardReqAnswerId As Long, _
                            ByVal CustomerCreditCardProfileId As Long, _
                            ByVal SecondaryTransactionType As TIMSS.Enumerations.CreditCardInfo.RequestType, _
                            ByVal ActualAmount As Decimal, _
                            ByVal BaseAmount As Decimal, _
                            ByVal Batch As String, _
                            ByVal ReceiptNumber As Long, _
                            ByVal OriginalReceiptNumber As Long, _
                            ByVal VoucherNumber As Long, _
                            ByVal Application As String, _
                            ByRef Message As String, _
                            ByVal DeferredTaxAmount As Decimal, _
                            Optional ByVal ApprovedFlag As String = "Y") As Long

    '/*---------------------*/
    '/* Inquire             */
    '/*---------------------*/
    Sub Inquire(ByVal PaymentHandler As String, _
                ByVal MerchantId As String, _
                ByVal TransactionReference As String, _
                ByRef AuthCode As String, _
                ByRef Message As String)


    '/*------------------*/
    '/*  AuthorizeECheck */
    '/*------------------*/
    Function AuthorizeECheck(ByVal FARReceipt As BusinessObject, _
                        ByVal PaymentHandler As String, _
                        ByVal MerchantId As String, _
                        ByVal Application As String, _
                        ByRef AuthCode As String, _
                        ByRef AuthReference As String, _
                        ByRef Message As String) As Long


    ''' <summary>
    ''' A read-only property with a parameter: each read depends on the Date passed in and yields a
    ''' String.
    ''' </summary>
    ReadOnly Property ExpirationYear(ByVal ExpirationDate As Date) As String

    ''' <summary>
    ''' Takes month and year as strings and yields a Date, so callers don't build the Date
    ''' themselves.
    ''' </summary>
    ReadOnly Property ExpirationDateFromMonthAndYear(ByVal month As String, ByVal year As String) As Date

    ''' <summary>
    ''' Length and start-digit rules arrive as strings. ValidateCheckDigit lets the caller turn the
    ''' check-digit test on or off for each call.
    ''' </summary>
    Function IsCreditCardNumberValid(ByVal CreditCardNumber As String, _
                                     ByVal CCLength As String, _
                                     ByVal CCStartDigits As String, _
                                     ByVal ValidateCheckDigit As Boolean) As Boolean

    Function IsExpirationDateValid(ByVal ExpirationDate As Date) As Boolean

    ''' <summary>
    ''' These three Boolean settings are looked up per payment handler and merchant id pair, as
    ''' MerchantLogon and AuthorizationHoldPeriod are.
    ''' </summary>
    ReadOnly Property IsForcedRefundAllowed(ByVal PaymentHandler As String, ByVal MerchantId As String) As Boolean
    ReadOnly Property IsAccountVerificationEnabled(ByVal PaymentHandler As String, ByVal MerchantId As String) As Boolean
    ReadOnly Property IsCCProfileAlwaysCreate(ByVal PaymentHandler As String, ByVal MerchantId As String) As Boolean
    ''' <summary>
    ''' Returns one BusinessObject matched on many values. Here requestType and approvedFlag are
    ''' plain strings, unlike the RequestType enumeration the operations take.
    ''' </summary>
    Function GetCreditCardRequestAnswer(ByVal BizContext As BusinessContext, _
                        ByVal creditCardReqAnswerId As Long, _
                        ByVal receiptNumber As Long, _
                        ByVal requestType As String, _
                        ByVal settlementNumber As String, _
                        ByVal approvedFlag As String, _
                        ByVal SessionID As String, _
                        ByVal CCBatch As String, _
                        ByVal maxCreditCardReqAnswerId As Long) As BusinessObject

    ReadOnly Property MerchantLogon(ByVal PaymentHandler As String, ByVal MerchantId As String) As String
    ''' <summary>
    ''' The routing number is a String, so leading zeros are kept.
    ''' </summary>
    Function IsRoutingNumberValid(ByVal RoutingNumber As String) As Boolean

    ReadOnly Property AuthorizationHoldPeriod(ByVal PaymentHandler As String, ByVal MerchantId As String) As Integer
End Interface
End Namespace
