' Sends card and eCheck payment requests to external payment handlers and keeps an audit record of
' each one in the CreditCardReqAnswers or AREcheckReqAnswers collections. The main entry points
' all follow the same order. They add a request record and fill it from a receipt, voucher,
' profile or earlier answer, then save it. Next they build a handler request from the saved record
' and call Process. Finally they copy the Response back with UpdateCCPRequestAnswer or
' UpdateEcheckRequestAnswer, save again, and turn the Response into the caller's Message, AuthCode
' and AuthReference through ProcessResponse. Most handler behaviour depends on cached interface
' parameters keyed by payment handler and merchant id, and the card, expiry and routing checks are
' self-contained helpers. The only per-call state is DeferredTaxAmount, which
' PerformSecondaryTransaction sets just before a reference transaction reads it for Level II tax
' data.
Imports System.Net
Imports System.Text.RegularExpressions
Imports Milerel.Contract
Imports Milerel.DataServices.Common
Imports TIMSS
Imports TIMSS.Common
Imports TIMSS.Server.UniversalPaymentHandler.Messages

Namespace API.Core

    ''' <summary>
    ''' Serializable and holding one instance field, so an instance carries DeferredTaxAmount from
    ''' PerformSecondaryTransaction into the CreateNewLevel2Info call made during the same reference
    ''' transaction; the nested CreditCard class is a plain implementation of the card data that
    ''' Credit and VoidCredit read.
    ''' </summary>
    <Serializable()> _
    Public Class CCProcessingInterface
        Implements ICCProcessingInterface

#Region "Private member variables"
        ''' <summary>
        ''' Tax figure handed from PerformSecondaryTransaction to CreateNewLevel2Info when
        ''' UseDeferredTax is True. Nothing in a Decimal means 0D, so a reference transaction built
        ''' before any assignment reports no tax and therefore gets no Level II record.
        ''' </summary>
        Private DeferredTaxAmount As Decimal = Nothing
        Private Shared _Currency As Hashtable = Nothing
        Private Shared _CreditCardLicense As String = String.Empty

#End Region

#Region "Authorize"
        ''' <summary>
        ''' Authorization
        ''' </summary>
        ''' <param name="RequestType">(input) Request Type</param>
        ''' <param name="FARReceipt">(input) Source FAR Receipt</param>
        ''' <param name="PreSettledFlag">(input) If authorization is pre-settled</param>
        ''' <param name="PaymentHandler">(input) Payment Handler</param>
        ''' <param name="MerchantId">(input) MerchantId</param>
        ''' <param name="Application">(input) Allows calling app to log its app code in credit card request answer log</param>
        ''' <param name="AuthCode">(output) Authorization Code</param>
        ''' <param name="AuthReference">(input/output) Authorization Reference</param>
        ''' <param name="Message">(input/output) Message</param>
        ''' <remarks>
        ''' Message, AuthCode and AuthReference have to be in sync. Each authorization will return 3 output parameters:
        ''' 1. Authorization Message. Eg: "Approved" or "Rejected"
        ''' 2. Authorization Code. Eg: "12345"
        ''' 3. Authorization Reference. Eg: "99999999"
        ''' Changes in parameter list will have a cascading effect on the Core User Interface
        ''' </remarks>
        Public Sub Authorize(ByVal RequestType As Enumerations.CreditCardInfo.RequestType, _
                                ByVal FARReceipt As BusinessObject, ByVal PreSettledFlag As Boolean, _
                                ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal Application As String, _
                                ByRef AuthCode As String, ByRef AuthReference As String, ByRef Message As String) Implements ICCProcessingInterface.Authorize
            ' The collection and record may be replaced by PerformAccountVerificationFromReceipt,
            ' which takes both by reference, so the later saves and the JETPAY token step act on
            ' whichever record is current at that point.
            Dim CCPReqAnsrs As BusinessObjectCollection
            Dim CreditCardReqAnswer As BusinessObject
            Dim AuthorizationResponse As Response = Nothing
            ' On entry Message carries the card type and AuthReference carries an original
            ' reference or voucher value. Both are captured here because Message is cleared at
            ' once and AuthReference is cleared before ProcessResponse writes the handler's values
            ' into it.
            Dim token As String = Message
            Dim voucher As String = AuthReference
            Message = String.Empty

            ' The collection uses the receipt's business context, and the receipt's operator alias
            ' is put on it so FillCreditCardRequestRecord can stamp Requester with the same
            ' operator who changed the receipt.
            CCPReqAnsrs = [Global].GetCollection(FARReceipt.Container.BusinessContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
            CCPReqAnsrs.AddModOperatorAlias = FARReceipt.AddModOperatorAlias

            CreditCardReqAnswer = CCPReqAnsrs.Add()
            CCPReqAnsrs.Add(CreditCardReqAnswer)

            'Set values needed for post-authorization
            SetCustomBillingDescriptionToCCPReqAns(PaymentHandler, CreditCardReqAnswer, FARReceipt)
            ' RecordCreditCardRequest fills the record from the receipt; the incoming
            ' AuthReference becomes OriginalAuthReference and token becomes the card type. Billing
            ' descriptors are copied just before, so they are part of the first save and available
            ' to ProcessPreSale.
            RecordCreditCardRequest(CreditCardReqAnswer, RequestType, PreSettledFlag, Application, FARReceipt, PaymentHandler, MerchantId, AuthReference, token)

            ' The record is saved before any handler call, and a failed save means no request is
            ' sent at all. SetCreditCardRequestProperties sends the record's CreditCardReqAnswerId
            ' to the handler as its reference code, so the record has to exist first.
            If CCPReqAnsrs.Save() Then

                ' A pre-settled receipt is reported Approved with no handler call and no second
                ' save, and AuthCode and AuthReference keep what the caller passed. For a PreSale
                ' request RecordCreditCardRequest has already stored it as a completed, approved
                ' SALE with settlement -1.
                If PreSettledFlag Then
                    Message = "Approved"
                Else
                    If (RequestType = Enumerations.CreditCardInfo.RequestType.PreAuth) OrElse (RequestType = Enumerations.CreditCardInfo.RequestType.PreSale) Then
                        ' AuthReference is passed in the customer profile position, so a non-empty
                        ' incoming reference makes ProcessPreSale send a reference transaction
                        ' against that profile instead of a plain authorization; token goes in as
                        ' the card type.
                        AuthorizationResponse = ProcessPreSale(CreditCardReqAnswer, FARReceipt, PaymentHandler, MerchantId, Application, AuthReference, token, Message)
                    ElseIf RequestType = Enumerations.CreditCardInfo.RequestType.ManulAuth Then
                        ' Manual authorization forwards the manual authorization code stored on
                        ' the receipt. The AuthCode argument is passed by value, so it is changed
                        ' only later by ProcessResponse.
                        AuthorizationResponse = ProcessManualAuth(CreditCardReqAnswer, FARReceipt, PaymentHandler, MerchantId, Application, Message, AuthCode)
                    ElseIf RequestType = Enumerations.CreditCardInfo.RequestType.NewCustomerProfile Then
                        ' For a new profile on the VERISIGN handler with USE ACCOUNT VERIFICATION
                        ' set to Y, a verification is tried first; for any other handler or
                        ' setting the flag stays False and the profile request is sent directly.
                        Dim AddressVerificationSucceeded = False
                        If PaymentHandler = "VERISIGN" AndAlso IsAccountVerificationEnabled(PaymentHandler, MerchantId) Then
                            ' The collection, the record and the response are passed by reference.
                            ' After a listed decline the helper saves the declined record and
                            ' swaps in a freshly recorded one, so the rest of this method works on
                            ' that replacement.
                            AddressVerificationSucceeded = PerformAccountVerificationFromReceipt(RequestType, FARReceipt, CCPReqAnsrs, CreditCardReqAnswer, AuthorizationResponse, PreSettledFlag, PaymentHandler, MerchantId, Application, AuthCode, AuthReference, Message)
                        End If
                        ' The profile request is sent when verification was skipped, or when it
                        ' declined with a listed error and its replacement record was saved. Its
                        ' response then replaces the verification response that
                        ' PerformAccountVerificationFromReceipt left in AuthorizationResponse.
                        If Not AddressVerificationSucceeded Then
                            AuthorizationResponse = CreateCustomerProfileFromReceipt(CreditCardReqAnswer, FARReceipt, PaymentHandler, MerchantId, Application, AuthReference, token)
                        End If
                    ElseIf (RequestType = Enumerations.CreditCardInfo.RequestType.AccountVerification) Then
                        ' Account verification sends the receipt's card through the handler with
                        ' the zero amounts that RecordCreditCardRequest wrote for this request
                        ' type; Message is empty at this point, so no earlier text can leak into
                        ' the result.
                        AuthorizationResponse = AccountVerificationFromReceipt(CreditCardReqAnswer, FARReceipt, PaymentHandler, MerchantId, Application, AuthReference, Message)
                    End If
                    ' Cleared so that the caller sees only a reference returned by the handler,
                    ' never the value it passed in; ProcessResponse sets it only when the response
                    ' has a TransactionReference.
                    AuthReference = String.Empty
                    ' Copies the response into the record, or with no response stores Message as
                    ' the reject reason, before the second save. Any other request type leaves
                    ' AuthorizationResponse as Nothing and is recorded as completed without an
                    ' answer.
                    UpdateCCPRequestAnswer(AuthorizationResponse, CreditCardReqAnswer, Message)

                    ' For JETPAY pre-sale and pre-auth requests that came with a voucher value,
                    ' that value fills RequestToken when the handler returned none.
                    ' CreateSecondaryCreditCardRequestRecord later copies RequestToken into
                    ' ORIGINAL_REQUEST_TOKEN, so follow-up transactions still carry a token.
                    If Utilities.StringsEqual(PaymentHandler, "JETPAY", True) AndAlso (Not String.IsNullOrWhiteSpace(voucher)) AndAlso (RequestType = Enumerations.CreditCardInfo.RequestType.PreAuth OrElse RequestType = Enumerations.CreditCardInfo.RequestType.PreSale) Then
                        If (CreditCardReqAnswer IsNot Nothing) Then
                            If (String.IsNullOrWhiteSpace(CreditCardReqAnswer.GetPropertyValue("RequestToken"))) Then
                                CreditCardReqAnswer.SetPropertyValue(CreditCardReqAnswer.Schema("RequestToken"), voucher, Enumerations.ValuePropogationFlags.Copy)
                            End If
                        End If
                    End If

                    ' The result of this second save is not checked; the caller's outputs below
                    ' come from the response either way.
                    CCPReqAnsrs.Save()
                    ' Sets Message to Approved, the response message, the authorization log or
                    ' Rejected, and fills AuthCode and AuthReference from the response when it has
                    ' them.
                    ProcessResponse(AuthorizationResponse, AuthCode, AuthReference, Message)
                End If
            ElseIf CCPReqAnsrs.ValidationIssues.Count > 0 Then
                ' When the first save fails, only the first validation issue is reported, and no
                ' handler request is made.
                Message = CCPReqAnsrs.ValidationIssues(0).Message
            Else
                Message = "Could not save credit card request answer"
            End If
        End Sub
#End Region

#Region "Credit"
        ''' <summary>
        ''' Returns the new request record's id only when the refund ends approved. A result of 0
        ''' means missing card data, a failed save or a declined refund, and Message carries the
        ''' reason.
        ''' </summary>
        Public Function Credit(ByVal Voucher As BusinessObject, ByVal CreditCardInfo As ICCProcessingInterface.ICreditCard, ByVal Currency As String, _
                               ByVal ReceiptNumber As Long, ByVal OriginalReceiptNumber As Long, ByVal Batch As String, _
                               ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal Application As String, _
                               ByRef AuthCode As String, ByRef AuthReference As String, ByRef Message As String) As Long Implements ICCProcessingInterface.Credit
            Dim CreditCardReqAnswerId As Long
            Dim CCPReqAnsrs, CCAnswers As BusinessObjectCollection
            Dim CreditCardReqAnswer As BusinessObject
            Dim CreditResponse As Response = Nothing
            Dim ReqTypeCode As String
            Dim ReqStatusCode As String
            Dim LogMessage As String
            Dim ApprovedFlag As Boolean
            Dim SettlementNumber As Integer
            Dim CCAuthorization As String
            Dim OrgId, OrgUnitId As String
            Dim token As String
            ' The organization comes from the voucher rather than from the context, so the refund
            ' record belongs to the voucher's organization.
            OrgId = Voucher.GetPropertyValue("OrganizationId")
            OrgUnitId = Voucher.GetPropertyValue("OrganizationUnitId")

            If CreditCardInfo Is Nothing Then
                Message = "Missing Credit Card Information"
                Return CreditCardReqAnswerId
            End If
            ' As in Authorize, the incoming Message carries the card type. It is stored as the
            ' record's CardType through the last argument of FillCreditCardRequestRecord and is
            ' sent with the Refund request.
            token = Message
            Message = String.Empty

            CCPReqAnsrs = [Global].GetCollection(Voucher.Container.BusinessContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
            CreditCardReqAnswer = CCPReqAnsrs.Add()

            ' The voucher's PreSettled flag decides both the request type and whether the gateway
            ' is contacted.
            Dim PreSettledFlag As Boolean = CBool(Voucher.GetPropertyValue("PreSettled"))

            ' For a VANTIV refund that is not pre-settled, billing descriptors are copied from the
            ' AR receipt with this receipt number, and only when exactly one receipt matches. No
            ' match or several matches leave the descriptors empty.
            If (Not (PreSettledFlag)) AndAlso (PaymentHandler = "VANTIV") Then
                CCAnswers = [Global].GetCollection(Voucher.Container.BusinessContext, Enumerations.NamespaceEnum.AccountingInfo, "ARReceipts")
                CCAnswers.Filter.Add("ReceiptNumber", CStr(ReceiptNumber))
                CCAnswers.Fill()
                If CCAnswers.Count = 1 Then
                    SetCustomBillingDescriptionToCCPReqAns(PaymentHandler, CreditCardReqAnswer, CCAnswers(0))
                End If

            End If

            ' These defaults describe the outcome against an original reference: a PRE-CREDIT
            ' recorded as COMPLETE and approved. The branch below replaces them for the two other
            ' outcomes.
            ReqTypeCode = GetRequestTypeString(Enumerations.CreditCardInfo.RequestType.PreCredit)
            ReqStatusCode = "COMPLETE"
            LogMessage = "Pre-Credit Recorded"
            ApprovedFlag = True

            ' There are three outcomes. A pre-settled refund is recorded as a settled CREDIT
            ' (settlement -1) and approved with no gateway call. A refund with no original
            ' authorization reference becomes a NEW-REQUEST CREDIT that is sent to the gateway
            ' now. A refund against an original reference is recorded as an approved PRE-CREDIT
            ' with CCAuthorization "Milerel", and makes no gateway call here either.
            If PreSettledFlag OrElse String.IsNullOrEmpty(CreditCardInfo.OriginalCCAuthReference) Then
                ReqTypeCode = GetRequestTypeString(Enumerations.CreditCardInfo.RequestType.Credit)
                If PreSettledFlag Then
                    ' FillCreditCardRequestRecord writes a settlement number only when it is
                    ' non-zero, so -1 is stored for the settled refund while the other two
                    ' outcomes leave the column empty.
                    SettlementNumber = -1
                    LogMessage = "Settled Refund Recorded"
                    ' The pre-settled refund reuses the authorization code already on the voucher,
                    ' since no handler answer will supply one.
                    CCAuthorization = CType(Voucher.GetPropertyValue("CCAuthorization"), String)
                Else
                    ReqStatusCode = "NEW-REQUEST"
                    LogMessage = "New Request Submitted."
                    ApprovedFlag = False
                    ' With ApprovedFlag False this record is the one that later goes to the
                    ' gateway, and CCAuthorization is filled from the response.
                    CCAuthorization = String.Empty
                End If
            Else
                CCAuthorization = "Milerel"
            End If

            ' Amounts come from the voucher's ActualRefundAmount and RefundAmount.
            ' FillCreditCardRequestRecord stores only masked forms of the card number, so the
            ' clear number reaches the gateway only through the CardNumber argument to
            ' ProcessCredit.
            FillCreditCardRequestRecord(CreditCardReqAnswer, OrgId, OrgUnitId, _
                                        CType(Voucher.GetPropertyValue("MasterCustomerId"), String), _
                                        CType(Voucher.GetPropertyValue("SubCustomerId"), Integer), _
                                        CreditCardInfo.Address, CreditCardInfo.City, CreditCardInfo.State, _
                                        CreditCardInfo.Zip, CreditCardInfo.CountryCode, Batch, ReceiptNumber, _
                                        OriginalReceiptNumber, CType(Voucher.GetPropertyValue("VoucherNumber"), Long), _
                                        CreditCardInfo.CardNumber, CreditCardInfo.ExpirationDate, CreditCardInfo.NameOnCard, _
                                        CreditCardInfo.StartDate, CreditCardInfo.IssuerNumber, _
                                        CType(Voucher.GetPropertyValue("ActualRefundAmount"), Double), _
                                        CType(Voucher.GetPropertyValue("RefundAmount"), Double), _
                                        Currency, PaymentHandler, MerchantId, ReqTypeCode, ReqStatusCode, _
                                        SettlementNumber, ApprovedFlag, LogMessage, CCAuthorization, _
                                        CreditCardInfo.OriginalCCAuthReference, CreditCardInfo.OriginalCCAuthToken, _
                                        CreditCardInfo.OriginalCCAuthRequestType, Application, _
                                        String.Empty, String.Empty, 0, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
                                        DateTime.MinValue, String.Empty, token)


            If CCPReqAnsrs.Save() Then
                ' Both approved outcomes return right away with empty AuthCode and AuthReference
                ' and the id of the saved record.
                If ApprovedFlag Then
                    Message = "Approved"
                    'Return values
                    AuthCode = String.Empty
                    AuthReference = String.Empty
                    CreditCardReqAnswerId = CType(CreditCardReqAnswer.GetPropertyValue("CreditCardReqAnswerId"), Long)
                Else
                    ' Only the NEW-REQUEST outcome reaches the gateway. ProcessCredit gets the
                    ' clear card number, the voucher for VANTIV POS data, and token as the card
                    ' type.
                    CreditResponse = ProcessCredit(CreditCardReqAnswer, Voucher, CreditCardInfo.CardNumber, Application, token, Message)

                    ' Cleared so that only a reference returned by the handler reaches the caller.
                    AuthReference = String.Empty
                    'Update the credit card request answer results
                    UpdateCCPRequestAnswer(CreditResponse, CreditCardReqAnswer, Message)

                    ' The response is stored before the result is judged, so even a declined
                    ' refund leaves a complete audit record.
                    CCPReqAnsrs.Save()

                    ProcessResponse(CreditResponse, AuthCode, AuthReference, Message)
                    ' Approval is judged from the text ProcessResponse produced, compared
                    ' case-insensitively. A declined refund therefore returns 0 even though its
                    ' record was saved.
                    If Not String.IsNullOrEmpty(Message) AndAlso _
                       (Message.ToUpper = "APPROVED") Then
                        CreditCardReqAnswerId = CType(CreditCardReqAnswer.GetPropertyValue("CreditCardReqAnswerId"), Long)
                    End If
                End If
            ElseIf CCPReqAnsrs.ValidationIssues.Count > 0 Then
                Message = CCPReqAnsrs.ValidationIssues(0).Message
            Else
                Message = "Could not save credit card request answer"
            End If

            Return CreditCardReqAnswerId
        End Function
#End Region

#Region "VoidCredit"
        ''' <summary>
        ''' Records the void of a refund without contacting any handler. It succeeds only for the
        ''' VoidCredit request type and then returns the new record id; in every other case it
        ''' returns 0.
        ''' </summary>
        Public Function VoidCredit(ByVal RequestType As Enumerations.CreditCardInfo.RequestType, ByVal Voucher As BusinessObject, ByVal CreditCardInfo As ICCProcessingInterface.ICreditCard, ByVal Currency As String, _
                               ByVal ReceiptNumber As Long, ByVal OriginalReceiptNumber As Long, ByVal Batch As String, _
                               ByVal PaymentHandler As String, ByVal MerchantId As String, ByRef Message As String) As Long Implements ICCProcessingInterface.VoidCredit
            Dim CreditCardReqAnswerId As Long
            Dim CCPReqAnsrs As BusinessObjectCollection
            Dim CreditCardReqAnswer As BusinessObject
            Dim CreditResponse As Response = Nothing
            ' Missing card data ends the call before any record is created.
            If CreditCardInfo Is Nothing Then
                Message = "Missing Credit Card Information"

                Return CreditCardReqAnswerId
            End If

            ' Every other request type gets the already-settled message, and no record is written.
            If (RequestType = Enumerations.CreditCardInfo.RequestType.VoidCredit) Then

                Dim ReqTypeCode As String = GetRequestTypeString(RequestType)
                Dim ReqStatusCode As String = "Request Completed"

                CCPReqAnsrs = [Global].GetCollection(Voucher.Container.BusinessContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
                CreditCardReqAnswer = CCPReqAnsrs.Add()

                ' The record is written as COMPLETE and approved with settlement -1, the fixed
                ' CCAuthorization marker, application FAR003D and the log text Request Completed.
                ' No response is ever applied, so it stays exactly as filled.
                FillCreditCardRequestRecord(CreditCardReqAnswer, CType(Voucher.GetPropertyValue("OrganizationId"), String), CType(Voucher.GetPropertyValue("OrganizationUnitId"), String), CType(Voucher.GetPropertyValue("MasterCustomerId"), String), _
                                            CType(Voucher.GetPropertyValue("SubCustomerId"), Integer), _
                                            CreditCardInfo.Address, CreditCardInfo.City, CreditCardInfo.State, _
                                            CreditCardInfo.Zip, CreditCardInfo.CountryCode, Batch, ReceiptNumber, _
                                            OriginalReceiptNumber, CType(Voucher.GetPropertyValue("VoucherNumber"), Long), _
                                            CreditCardInfo.CardNumber, CreditCardInfo.ExpirationDate, CreditCardInfo.NameOnCard, _
                                            CreditCardInfo.StartDate, CreditCardInfo.IssuerNumber, _
                                            CType(Voucher.GetPropertyValue("ActualRefundAmount"), Double), _
                                            CType(Voucher.GetPropertyValue("RefundAmount"), Double), _
                                            Currency, PaymentHandler, MerchantId, ReqTypeCode, "COMPLETE", _
                                            -1, True, ReqStatusCode, "Milerel", _
                                            CreditCardInfo.OriginalCCAuthReference, CreditCardInfo.OriginalCCAuthToken, _
                                            CreditCardInfo.OriginalCCAuthRequestType, "FAR003D", _
                                            String.Empty, String.Empty, 0, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
                                            DateTime.MinValue, String.Empty, String.Empty)

                ' A successful save is the whole void, so Approved here means only that the record
                ' was stored.
                If CCPReqAnsrs.Save() Then
                    Message = "Approved"
                    'Return values

                    CreditCardReqAnswerId = CType(CreditCardReqAnswer.GetPropertyValue("CreditCardReqAnswerId"), Long)

                ElseIf CCPReqAnsrs.ValidationIssues.Count > 0 Then
                    Message = CCPReqAnsrs.ValidationIssues(0).Message
                Else
                    Message = "Could not save credit card request answer"
                End If
            Else
                Message = "Refund cannot be reversed as it has already settled, please create another receipt to charge the Credit Card."

            End If

            Return CreditCardReqAnswerId

        End Function

#End Region

#Region "Customer Profile"
        ''' <summary>
        ''' Create/update a customer profile that can be linked to third party customer profiles
        ''' </summary>
        ''' <param name="RequestType">(input) Request Type</param>
        ''' <param name="BizContext">(input) Business Context</param>
        ''' <param name="MasterCustomerId">(input) Master Customer Id</param>
        ''' <param name="SubCustomerId">(input) Sub Customer Id</param>
        ''' <param name="CCNumber">(input) Credit Card Number</param>
        ''' <param name="CCExpirationDate">(input) Credit Card Expiration Date</param>
        ''' <param name="Cvv2Number">(input) CVV2 number</param>
        ''' <param name="CCName">(input) Credit Card Holder Name</param>
        ''' <param name="AddressLine1">(input) Address Line 1</param>
        ''' <param name="City">(input) City</param>
        ''' <param name="State">(input) State</param>
        ''' <param name="Zip">(input) Zip</param>
        ''' <param name="Country">(input) Country</param>
        ''' <param name="CCStartDate">(input) Credit Card Start Date</param>
        ''' <param name="CCIssuerNumber">(input) Credit Card Issuer Number</param>
        ''' <param name="OriginalToken">(input) Original Token</param>
        ''' <param name="Currency">(input) Currency</param>
        ''' <param name="PaymentHandler">(input) Payment Handler</param>
        ''' <param name="MerchantId">(input) MerchantId</param>
        ''' <param name="Application">(input) Allows calling app to log its app code in credit card request answer log</param>
        ''' <param name="AuthCode">(input/output) Authorization Code</param>
        ''' <param name="AuthReference">(input/output) Authorization Reference</param>
        ''' <param name="Message">(input/output) Message</param>
        ''' <param name="CustomerCreditCardProfileId">(input/output) Customer Credit Card Profile Id</param>
        ''' <remarks></remarks>
        Public Sub CustomerProfile(ByVal RequestType As Enumerations.CreditCardInfo.RequestType, _
                                    ByVal BizContext As BusinessContext, ByVal MasterCustomerId As String, _
                                    ByVal SubCustomerId As Integer, ByVal CCNumber As String, _
                                    ByVal CCExpirationDate As Date, ByVal Cvv2Number As String, _
                                    ByVal CreditCardType As String, ByVal CCName As String, ByVal AddressLine1 As String, _
                                    ByVal City As String, ByVal State As String, ByVal Zip As String, _
                                    ByVal Country As String, ByVal CCStartDate As Date, _
                                    ByVal CCIssuerNumber As Integer, ByVal OriginalToken As String, _
                                    ByVal Currency As String, ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal Application As String, _
                                    ByRef AuthCode As String, ByRef AuthReference As String, ByRef Message As String, _
                                    ByRef CustomerCreditCardProfileId As Long) Implements ICCProcessingInterface.CustomerProfile

            Dim CCPReqAnsrs As BusinessObjectCollection
            Dim CreditCardReqAnswer As BusinessObject
            Dim CustomerCreditCardProfileResponse As Response = Nothing
            Dim ReqTypeCode As String = String.Empty

            ' Records are created in the supplied context, and FillCreditCardRequestRecord takes
            ' the organization ids from that same context.
            CCPReqAnsrs = [Global].GetCollection(BizContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
            CreditCardReqAnswer = CCPReqAnsrs.Add()

            ' An update request without an original token is recorded and sent as a new profile,
            ' since there is no existing profile reference to send.
            If (RequestType = Enumerations.CreditCardInfo.RequestType.UpdateCustomerProfile AndAlso Not String.IsNullOrEmpty(OriginalToken)) Then
                ReqTypeCode = GetRequestTypeString(RequestType)
            Else
                ReqTypeCode = GetRequestTypeString(Enumerations.CreditCardInfo.RequestType.NewCustomerProfile)
            End If
            ' No receipt, batch or amount applies to a profile request, so those are passed as
            ' zero or empty. CustomerCreditCardProfileId is stored as given, and that is how an
            ' update keeps its profile id.
            FillCreditCardRequestRecord(CreditCardReqAnswer, BizContext.OrgId, BizContext.OrgUnitId, MasterCustomerId, SubCustomerId, _
                                        AddressLine1, City, State, Zip, Country, String.Empty, _
                                        0, 0, 0, CCNumber, CCExpirationDate, CCName, CCStartDate, CCIssuerNumber, _
                                        0, 0, Currency, PaymentHandler, MerchantId, ReqTypeCode, _
                                        String.Empty, 0, False, String.Empty, String.Empty, OriginalToken, String.Empty, String.Empty, Application, _
                                        String.Empty, String.Empty, CustomerCreditCardProfileId, _
                                        String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, DateTime.MinValue, String.Empty, CreditCardType)

            Dim AddressVerificationSucceeded = False
            If CCPReqAnsrs.Save() Then
                ' Account verification runs first for VERISIGN and VANTIV when USE ACCOUNT
                ' VERIFICATION is Y. A True result means the verification response stands and no
                ' profile call is made.
                If (PaymentHandler = "VERISIGN" OrElse PaymentHandler = "VANTIV") AndAlso IsAccountVerificationEnabled(PaymentHandler, MerchantId) Then
                    ' The collection, record and response are passed by reference, because after a
                    ' listed decline the helper saves the declined record and hands back a new
                    ' one, which the following steps then update.
                    AddressVerificationSucceeded = PerformAccountVerification(BizContext, CCPReqAnsrs, CreditCardReqAnswer, CustomerCreditCardProfileResponse, ReqTypeCode, _
                                                                              BizContext.OrgId, BizContext.OrgUnitId, _
                                                                              MasterCustomerId, SubCustomerId, CCNumber, CCExpirationDate, Cvv2Number, CreditCardType, CCName, AddressLine1, _
                                                                              City, State, Zip, Country, _
                                                                              CCStartDate, CCIssuerNumber, OriginalToken, Currency, PaymentHandler, MerchantId, Application, _
                                                                              AuthCode, AuthReference, Message)
                End If
                If Not AddressVerificationSucceeded Then
                    Dim customerProfileRequest As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.CustomerProfile
                    'Call will be made to the payment handler interface only if account verification fails

                    SetCreditCardRequestProperties(CType(customerProfileRequest, Object), CreditCardReqAnswer, Application, CCNumber, Cvv2Number)
                    ' The card type is set after the shared properties because
                    ' SetCreditCardRequestProperties does not carry it.
                    customerProfileRequest.CardType = CreditCardType

                    ' For updates the handler receives the existing profile as the literal PROFILE
                    ' followed by the token; new profiles send no original reference.
                    If (ReqTypeCode = GetRequestTypeString(Enumerations.CreditCardInfo.RequestType.UpdateCustomerProfile)) Then
                        customerProfileRequest.OriginalTransactionReference = "PROFILE" + OriginalToken
                    Else
                        customerProfileRequest.OriginalTransactionReference = String.Empty
                    End If


                    Message = String.Empty
                    ' Process returns the status text and fills the response by reference. Both
                    ' are passed on to UpdateCCPRequestAnswer, which uses the text only when there
                    ' is no response.
                    Message = customerProfileRequest.Process(BizContext, CustomerCreditCardProfileResponse)
                End If

                'Update the credit card request answer results
                UpdateCCPRequestAnswer(CustomerCreditCardProfileResponse, CreditCardReqAnswer, Message)

                ' The save result is not checked; the caller's outputs come from the response and
                ' the record in memory.
                CCPReqAnsrs.Save()

                ProcessResponse(CustomerCreditCardProfileResponse, AuthCode, AuthReference, Message)
                ' A profile id is handed back only when the caller passed 0 and the record ended
                ' approved. UpdateCCPRequestAnswer assigns a new number, or AddAdditionalResponse
                ' reuses an existing profile's id.
                If CustomerCreditCardProfileId = 0 AndAlso _
                    CBool(CreditCardReqAnswer.GetPropertyValue("ApprovedFlag")) Then
                    CustomerCreditCardProfileId = CType(CreditCardReqAnswer.GetPropertyValue("CustomerCreditCardProfileId"), Long)
                End If
            ElseIf CCPReqAnsrs.ValidationIssues.Count > 0 Then
                ' When the first save fails, no verification or profile call is made, and only the
                ' first validation issue is reported.
                Message = CCPReqAnsrs.ValidationIssues(0).Message
            Else
                Message = "Could not save credit card request answer"
            End If
        End Sub
#End Region

#Region "Inquire"
        ''' <summary>
        ''' Authorization inquiry
        ''' </summary>
        ''' <param name="PaymentHandler">(input) Payment Handler</param>
        ''' <param name="MerchantId">(input) MerchantId</param>
        ''' <param name="TransactionReference">(input) In case of credit card the authorization reference</param>
        ''' <param name="AuthCode">(output) Returns authorization code when inquiry is successful</param>
        ''' <param name="Message">(output) For inquiry "APPROVED" when found. Otherwise "DECLINED"</param>
        ''' <remarks></remarks>
        Public Sub Inquire(ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal TransactionReference As String, ByRef AuthCode As String, ByRef Message As String) Implements ICCProcessingInterface.Inquire
            Dim InquireResponse As Response = Nothing

            ' An inquiry needs no stored record; it only asks the handler about an existing
            ' reference and runs under a new BusinessContext.
            Dim InquireRequest As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.Inquire
            InquireRequest.OriginalTransactionReference = TransactionReference
            ' The casts to Object make these late-bound member assignments on the request.
            CType(InquireRequest, Object).PaymentHandler = PaymentHandler
            CType(InquireRequest, Object).MerchantID = MerchantId
            ' MerchantLogon prefers the MERCHANT LOGON parameter, then MERCHANT ID, then the
            ' merchant id passed in.
            CType(InquireRequest, Object).MerchantLogon = MerchantLogon(PaymentHandler, MerchantId)
            Message = InquireRequest.Process(New BusinessContext, InquireResponse)

            ' There are three results. ERROR means Process returned nothing. APPROVED requires
            ' both the returned text and the response status to be SUCCESS and an authorization
            ' code to come back. DECLINED covers every other case, including a SUCCESS without a
            ' code.
            If String.IsNullOrEmpty(Message) Then
                Message = "ERROR"
            ElseIf Message = "SUCCESS" AndAlso Not Nothing Is InquireResponse AndAlso _
                   Not Nothing Is InquireResponse.TransactionStatus AndAlso _
                    InquireResponse.TransactionStatus = "SUCCESS" _
                    AndAlso Not String.IsNullOrEmpty(InquireResponse.AuthorizationCode) Then
                Message = "APPROVED"
                AuthCode = InquireResponse.AuthorizationCode
            Else
                Message = "DECLINED"
            End If
        End Sub
#End Region

#Region "AuthorizeECheck"
        ''' <summary>
        ''' eCheck authorization
        ''' </summary>
        ''' <param name="FARReceipt">The source business object (probably FARReceipt). This is used for credit card request answer records
        ''' and constructing an instance of the ICreditCard object.</param>
        ''' <param name="PaymentHandler">Payment handler for this request</param>
        ''' <param name="MerchantId">Merchant id for this request</param>
        ''' <param name="Application">Application code to be inserted into ccpReqAnswer records</param>
        ''' <param name="AuthCode"></param>
        ''' <param name="AuthReference"></param>
        ''' <param name="Message"></param>
        ''' <remarks></remarks>
        Public Function AuthorizeECheck(ByVal FARReceipt As BusinessObject, _
                                ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal Application As String, _
                                ByRef AuthCode As String, ByRef AuthReference As String, ByRef Message As String) As Long Implements ICCProcessingInterface.AuthorizeECheck
            Dim eCheckAuthorizationResponse As Response = Nothing
            Dim eCheckRequest As Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.eCheckAuthorization
            Dim eCheckReqAnsrs As BusinessObjectCollection
            Dim eCheckReqAnswer As BusinessObject
            Dim eCheckReqAnswerId As Long

            eCheckRequest = New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.eCheckAuthorization

            ' eCheck requests are audited in AREcheckReqAnswers, not in the card collection, and
            ' use their own update routine.
            eCheckReqAnsrs = [Global].GetCollection(FARReceipt.Container.BusinessContext, Enumerations.NamespaceEnum.AccountingInfo, "AREcheckReqAnswers")
            eCheckReqAnswer = eCheckReqAnsrs.Add()
            ' RecordEcheckRequest copies payer, bank and amount data from the receipt and masks
            ' the tax id before the first save.
            RecordEcheckRequest(eCheckReqAnswer, Application, FARReceipt, PaymentHandler, MerchantId, AuthReference)

            If eCheckReqAnsrs.Save() Then
                ' The id is read after the save and is the return value. It stays 0 when the save
                ' fails, and then no request is sent.
                eCheckReqAnswerId = CType(eCheckReqAnswer.GetPropertyValue("EcheckReqAnswerId"), Long)
                ' The receipt's unmasked FederalTaxId is passed separately, because the saved
                ' record holds only the masked form and the request needs the full digits.
                SetECheckRequestProperties(eCheckRequest, eCheckReqAnswer, CType(FARReceipt.GetPropertyValue("FederalTaxId"), String))
                Message = eCheckRequest.Process(FARReceipt.BusinessContext, eCheckAuthorizationResponse)


                ' Same response handling as card requests, but through UpdateEcheckRequestAnswer,
                ' whose column rules differ.
                UpdateEcheckRequestAnswer(eCheckAuthorizationResponse, eCheckReqAnswer, Message)

                ' Saved again so the answer is on the record; the result of this save is not
                ' checked.
                eCheckReqAnsrs.Save()

                ProcessResponse(eCheckAuthorizationResponse, AuthCode, AuthReference, Message)
            ElseIf eCheckReqAnsrs.ValidationIssues.Count > 0 Then
                Message = eCheckReqAnsrs.ValidationIssues(0).Message
            Else
                Message = "Could not save credit card request answer"
            End If

            Return eCheckReqAnswerId

        End Function
#End Region

#Region "Validation Methods"
        ''' <summary>
        ''' Converts months and year parameters to an valid expiration date for a credit card/debit card
        ''' </summary>
        ''' <param name="month"></param>
        ''' <param name="year"></param>
        ''' <value></value>
        ''' <returns>The last possible date in a given month and year. DateTime.MinValue when conversion errors are encountered.</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ExpirationDateFromMonthAndYear(ByVal month As String, ByVal year As String) As Date Implements ICCProcessingInterface.ExpirationDateFromMonthAndYear
            Get
                Dim MillennialExpirationDate As Date = Date.MinValue

                ' Only a non-empty month and a four-character year are parsed. Anything else
                ' returns Date.MinValue, which IsExpirationDateValid treats as invalid.
                If Not month Is Nothing AndAlso month.Length > 0 AndAlso _
                    Not year Is Nothing AndAlso year.Length = 4 Then
                    ' ParseExact needs exactly two month digits and a valid month. A month such as
                    ' 2 instead of 02, or 13, makes it throw rather than return MinValue.
                    MillennialExpirationDate = DateTime.ParseExact("01" & month & year, "ddMMyyyy", Nothing)
                    ' Moving to the first of the next month and back one day gives the month's
                    ' last day. Month 02 ends on the 28th or 29th as the calendar year demands,
                    ' and month 12 rolls into January and back to the 31st.
                    MillennialExpirationDate = MillennialExpirationDate.AddMonths(1)
                    MillennialExpirationDate = MillennialExpirationDate.AddDays(-1)
                End If

                Return MillennialExpirationDate
            End Get
        End Property

        ''' <summary>
        ''' Returns the 'MM' part from the ExpirationDate property
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ExpirationMonth(ByVal ExpirationDate As Date) As String
            Get
                Dim monthText As String = String.Empty
                ' MinValue stands for no date and gives an empty string. Otherwise the month is
                ' zero-padded, so month 3 becomes 03, the form SetCreditCardRequestProperties
                ' sends as CreditCardExpMonth.
                If ExpirationDate > DateTime.MinValue Then
                    monthText = ExpirationDate.Month.ToString
                    If monthText.Length = 1 Then
                        monthText = "0" & monthText
                    End If
                End If
                Return monthText
            End Get
        End Property

        ''' <summary>
        ''' Returns the 'YYYY' part from the ExpirationDate property
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ExpirationYear(ByVal ExpirationDate As Date) As String Implements ICCProcessingInterface.ExpirationYear
            Get
                Dim yearText As String = String.Empty
                ' Four-digit year text, or empty for MinValue, so the request's expiry month and
                ' year are both empty or both set.
                If ExpirationDate > DateTime.MinValue Then
                    yearText = ExpirationDate.Year.ToString
                End If
                Return yearText
            End Get
        End Property

        ''' <summary>
        ''' MOD 10 algorithm and start digits validation for credit cards
        ''' </summary>
        ''' <param name="CreditCardNumber"></param>
        ''' <param name="CCLength"></param>
        ''' <param name="CCStartDigits"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsCreditCardNumberValid(ByVal CreditCardNumber As String, ByVal CCLength As String, ByVal CCStartDigits As String, ByVal ValidateCheckDigit As Boolean) As Boolean Implements ICCProcessingInterface.IsCreditCardNumberValid
            Dim IsNumberValid As Boolean
            Dim doubleDigit As Boolean
            Dim digit As Integer
            Dim sum As Integer

            'Credit card number can only contain numeric chars
            If Not String.IsNullOrEmpty(CreditCardNumber) AndAlso System.Text.RegularExpressions.Regex.IsMatch(CreditCardNumber, _
             "^\d+$") AndAlso CheckCCLength(CCLength, CreditCardNumber.Length) Then
                If ValidateCheckDigit Then
                    ' Doubling starts at the first digit when the length is even, which means the
                    ' rightmost digit is never doubled; this is the Luhn rule read from the left.
                    doubleDigit = (CreditCardNumber.Length Mod 2 = 0)

                    For Each digitChar As Char In CreditCardNumber

                        ' Every character already passed the digits-only pattern, so this parse
                        ' only guards the conversion.
                        If Not Integer.TryParse(CStr(digitChar), digit) Then
                            Return False
                        End If

                        If doubleDigit Then
                            digit *= 2
                            ' A doubled digit above 9 loses 9, which is the same as adding its two
                            ' digits: 8 doubles to 16 and counts as 7.
                            If digit > 9 Then
                                digit -= 9
                            End If
                        End If

                        sum += digit
                        doubleDigit = Not doubleDigit
                    Next
                    ' Valid when the sum ends in 0. For 79927398713 (11 digits, so the first digit
                    ' is not doubled) the digits count as 7, 9, 9, 4, 7, 6, 9, 7, 7, 2, 3, which
                    ' sum to 70, so the number passes.
                    IsNumberValid = (sum Mod 10) = 0
                    If IsNumberValid Then
                        ' Only a number that passes the check digit is matched against the allowed
                        ' start digits.
                        IsNumberValid = CheckCard(CCStartDigits, CreditCardNumber)
                    End If
                Else
                    ' Without the check-digit test the start digits are not checked either; only
                    ' the digits-only and length rules apply.
                    IsNumberValid = True
                End If


            End If
            Return IsNumberValid
        End Function

        ''' <summary>
        ''' MOD 10 algorithm validation for routing numbers. Assumes that the RoutingNumber contains
        ''' nine numerals
        ''' </summary>
        ''' <param name="RoutingNumber"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsRoutingNumberValid(ByVal RoutingNumber As String) As Boolean Implements ICCProcessingInterface.IsRoutingNumberValid

            Dim IsNumberValid As Boolean
            Dim multipliedDigits As Integer

            'Routing Number can only contain nine numeric chars
            If RoutingNumber IsNot Nothing AndAlso RoutingNumber.Trim.Length = 9 AndAlso _
            System.Text.RegularExpressions.Regex.Match(RoutingNumber, "^[0-9]*$").Success Then
                RoutingNumber = RoutingNumber.Trim()

                ' The nine digits form three groups, each weighted 3, 7 and 1.
                For i As Integer = 0 To RoutingNumber.Length - 1 Step 3
                    multipliedDigits += (Int32.Parse(RoutingNumber.Chars(i)) * 3) + (Int32.Parse(RoutingNumber.Chars(i + 1)) * 7) + (Int32.Parse(RoutingNumber.Chars(i + 2)))
                Next

                ' For 123456780 the groups give 3+14+3=20, 12+35+6=53 and 21+56+0=77, a total of
                ' 150, which ends in 0, so the number is valid. All zeros total 0 and are rejected
                ' by the positive check.
                IsNumberValid = (multipliedDigits > 0) AndAlso (multipliedDigits Mod 10 = 0)
            End If

            Return IsNumberValid
        End Function

        ''' <summary>
        ''' Validates whether the ExpirationDate property is valid. An expiration date is valid
        ''' if it falls in the current month or is some arbitrary future date.
        ''' </summary>
        ''' <param name="ExpirationDate"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsExpirationDateValid(ByVal ExpirationDate As Date) As Boolean Implements ICCProcessingInterface.IsExpirationDateValid
            Dim IsValid As Boolean = False
            Dim ExpirationYear As Boolean

            ' Only year and month are compared with the server date, so a card expiring in the
            ' current month is valid for that whole month. In the same year the month must not be
            ' earlier, any earlier year fails, any later year passes, and MinValue fails.
            If ExpirationDate > DateTime.MinValue Then
                If ExpirationDate.Year <= [Global].App.ServerDateTime.Date.Year Then
                    ExpirationYear = (ExpirationDate.Year = [Global].App.ServerDateTime.Date.Year) AndAlso _
                                      (ExpirationDate.Month >= [Global].App.ServerDateTime.Date.Month)
                Else
                    ExpirationYear = True
                End If
            Else
                ExpirationYear = False
            End If
            If ExpirationYear Then
                IsValid = True
            End If
            Return IsValid
        End Function

        ''' <summary>
        ''' Indicates whether credit card transaction can be forced.
        ''' FORCED REFUND parameter which controles the user interface (Core and Admin) behavior. 
        ''' If this parameter is set to Y, when a credit card refund is unsuccessful, users will be prompted 
        ''' whether to proceed with the refund or not (credit card refund can be forced).
        ''' If the FORCED REFUND parameter is Y, the user is prompted to choose whether to proceed with the transaction.
        ''' If the FORCED REFUND parameter is N, and forced transaction is declined, the response is returned to the caller.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>
        ''' The assumption here is that if a forced refund is attempted and it is unsuccessful (payment handler
        ''' declines the refund), system sets the ReqStatusCode to DECLINED. This flag does not affect
        ''' any logic within the API. However, within the UI (both Admin and Core) based on this property,
        ''' system popsup the confimation dialog for forcing the refund.
        ''' </remarks>
        Public ReadOnly Property IsForcedRefundAllowed(ByVal PaymentHandler As String, ByVal MerchantId As String) As Boolean Implements ICCProcessingInterface.IsForcedRefundAllowed
            Get
                Dim ForcedRefund As Boolean = False
                ' FORCED REFUND must be exactly Y; a missing, empty or lowercase value means
                ' forcing is not allowed.
                Dim parameterValue = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValue(PaymentHandler, MerchantId, "FORCED REFUND", Nothing)

                If Not String.IsNullOrEmpty(parameterValue) AndAlso parameterValue = "Y" Then
                    ForcedRefund = True
                End If

                Return ForcedRefund
            End Get
        End Property

        ''' <summary>
        ''' Indicates whether Milerel should create a credit card profile when a non-membership
        ''' payment receipt is successfully authorized. Milerel global parameter works in conjunction
        ''' with this setting. If this interface parameter is set, a user cannot change this behavior.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsCCProfileAlwaysCreate(ByVal PaymentHandler As String, ByVal MerchantId As String) As Boolean Implements ICCProcessingInterface.IsCCProfileAlwaysCreate
            Get
                Dim CCP As Boolean = False
                ' The same exact Y test is applied to CC_PROFILE_NON_INV_ORDS for the handler and
                ' merchant.
                Dim parameterValue = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValue(PaymentHandler, MerchantId, "CC_PROFILE_NON_INV_ORDS", Nothing)
                If Not String.IsNullOrEmpty(parameterValue) AndAlso parameterValue = "Y" Then
                    CCP = True
                End If

                Return CCP
            End Get
        End Property

        ''' <summary>
        ''' Merchant logon is the id used to aggregate the authorization or settlement transactions
        ''' Value is stored in application interface parameter detail table associated with a payment interface parameter
        ''' Parameters required for this are PaymentHandler, MerchantId
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property MerchantLogon(ByVal PaymentHandler As String, ByVal MerchantId As String) As String Implements ICCProcessingInterface.MerchantLogon
            Get
                Dim Logon As String = String.Empty

                ' All parameters for the handler and merchant are read at once; MERCHANT LOGON
                ' wins over MERCHANT ID.
                Dim paramValues As Hashtable = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValues(PaymentHandler, MerchantId, Nothing)
                If Not paramValues Is Nothing Then
                    If paramValues.ContainsKey("MERCHANT LOGON") Then
                        Logon = paramValues.Item("MERCHANT LOGON").ToString
                    ElseIf paramValues.ContainsKey("MERCHANT ID") Then
                        'This is to default to MERCHANT ID
                        Logon = paramValues.Item("MERCHANT ID").ToString
                    End If
                End If

                ' A missing parameter or an empty value falls back to the merchant id passed in,
                ' so the result is empty only when that is empty too.
                If String.IsNullOrEmpty(Logon) Then
                    Logon = MerchantId
                End If

                Return Logon
            End Get
        End Property


        ''' <summary>
        ''' Indicates whether the account verification is enabled for the specified payment handler and merchant id
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Interface is verified for the existence of USE ACCOUNT VERIFICATION, which is set to Y to implement zero dollar authorization</remarks>
        Public ReadOnly Property IsAccountVerificationEnabled(ByVal PaymentHandler As String, ByVal MerchantId As String) As Boolean Implements ICCProcessingInterface.IsAccountVerificationEnabled
            Get
                Dim isAvEnabled As Boolean = False
                ' Exact Y check on USE ACCOUNT VERIFICATION. Authorize consults it only for
                ' VERISIGN new profiles, and CustomerProfile for VERISIGN and VANTIV.
                Dim parameterValue = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValue(PaymentHandler, MerchantId, "USE ACCOUNT VERIFICATION", Nothing)
                If Not String.IsNullOrEmpty(parameterValue) AndAlso parameterValue = "Y" Then
                    isAvEnabled = True
                End If

                Return isAvEnabled
            End Get
        End Property
#End Region

#Region "PerformSecondaryTransaction"
        ''' <summary>
        ''' Performs secondary transactions with Milerel Payment Handler
        ''' </summary>
        ''' <param name="BizContext">Application's Business Context</param>
        ''' <param name="OriginalCreditCardReqAnswerId">Original credit card request answer id</param>
        ''' <param name="CustomerCreditCardProfileId">Credit card profile id associated with secondary transaction</param>
        ''' <param name="SecondaryTransactionType">Secondary transaction type</param>
        ''' <param name="ActualAmount">Actual amount associated with secondary transction</param>
        ''' <param name="BaseAmount">Base amount associated with secondary transaction</param>
        ''' <param name="Batch">Batch number</param>
        ''' <param name="ReceiptNumber">Associated Milerel receipt number. Optional.</param>
        ''' <param name="OriginalReceiptNumber">Associated Milerel original receipt number. Optional.</param>
        ''' <param name="VoucherNumber">Associated Milerel voucher number.</param>
        ''' <param name="Application">Application code for auditing. Optional</param>
        ''' <param name="Message">Result (error) message.</param>
        ''' <returns>Returns credit card request answer id associated with secondary transction.</returns>
        ''' <remarks>Credit card request answer and credit card profile record must exist when this API is used</remarks>
        Public Function PerformSecondaryTransaction(ByVal BizContext As BusinessContext, ByVal OriginalCreditCardReqAnswerId As Long, ByVal CustomerCreditCardProfileId As Long, _
                                ByVal SecondaryTransactionType As Enumerations.CreditCardInfo.RequestType, ByVal ActualAmount As Decimal, _
                                ByVal BaseAmount As Decimal, ByVal Batch As String, ByVal ReceiptNumber As Long, ByVal OriginalReceiptNumber As Long, _
                                ByVal VoucherNumber As Long, ByVal Application As String, ByRef Message As String, pDeferredTaxAmount As Decimal, Optional ApprovedFlag As String = "Y") As Long Implements ICCProcessingInterface.PerformSecondaryTransaction

            Dim OriginalCreditCardReqAnswer As BusinessObject = Nothing
            Dim CustomerCreditCardProfile As BusinessObject = Nothing
            Dim CCPReqAnsrs As BusinessObjectCollection
            Dim SecondaryTransactionResponse As Response = Nothing
            Dim CustomerProfileReference As String = String.Empty


            ' This collection stays empty unless the up-to-date profile track adds a record. Its
            ' Count later decides whether a shadow copy of the original is needed.
            CCPReqAnsrs = [Global].GetCollection(BizContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
            'Ensure information provided in the original credit card request answer record is accessible
            OriginalCreditCardReqAnswer = Me.GetCreditCardRequestAnswer(BizContext, OriginalCreditCardReqAnswerId, 0, String.Empty, String.Empty, "Y", String.Empty, String.Empty, 0)

            If OriginalCreditCardReqAnswer Is Nothing Then
                Message = "Could not fill original creditcard request answer record"
                Return 0
            End If

            'Retrieve the associated customer credit card profile from its record
            If Not CustomerCreditCardProfileId <= 0 Then
                CustomerCreditCardProfile = Me.GetCustomerCreditCardProfile(BizContext, CustomerCreditCardProfileId)
                If CustomerCreditCardProfile Is Nothing Then
                    Message = "Could not fill customer credit card profile"
                    Return 0
                End If

                'Check if the Customer Card Profile is up-to-date
                If CustomerCreditCardProfile.GetPropertyValue("ProfileDate") >= OriginalCreditCardReqAnswer.GetPropertyValue("AnswerTimestamp") Then
                    'With customer credit card profile - fill the secondary credit card request with relevant profile information                
                    Dim CC As BusinessObject = CustomerCreditCardProfile
                    Dim CCPRA As BusinessObject = CCPReqAnsrs.Add()
                    ' CCReference is passed in the card number position and is masked on the
                    ' record. ProfileReference becomes OriginalAuthReference, which the
                    ' settlement, void and reference requests send to the handler.
                    FillCreditCardRequestRecord(CCPRA, BizContext.OrgId, BizContext.OrgUnitId, CType(CC.GetPropertyValue("MasterCustomerId"), String), _
                                                CType(CC.GetPropertyValue("SubCustomerId"), Integer), CType(CC.GetPropertyValue("CCAddress1"), String), CType(CC.GetPropertyValue("CCCity"), String), _
                                                CType(CC.GetPropertyValue("CCState"), String), CType(CC.GetPropertyValue("CCPostalCode"), String), CType(CC.GetPropertyValue("CCCountryCode"), String), _
                                                Batch, ReceiptNumber, OriginalReceiptNumber, VoucherNumber, CType(CC.GetPropertyValue("CCReference"), String), CType(CC.GetPropertyValue("CCExpirationDate"), Date), _
                                                CType(CC.GetPropertyValue("CCName"), String), CType(CC.GetPropertyValue("CCStartDate"), Date), CType(CC.GetPropertyValue("CCIssuerNumber"), Integer), _
                                                Convert.ToDouble(ActualAmount), Convert.ToDouble(BaseAmount), CType(OriginalCreditCardReqAnswer.GetPropertyValue("CurrencyCode"), String), CType(OriginalCreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), _
                                                CType(OriginalCreditCardReqAnswer.GetPropertyValue("MerchantId"), String), GetRequestTypeString(SecondaryTransactionType), String.Empty, _
                                                0, False, String.Empty, String.Empty, CType(CC.GetPropertyValue("ProfileReference"), String), String.Empty, CType(CC.GetPropertyValue("ProfileReferenceType"), String), Application, _
                                                String.Empty, String.Empty, 0, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, DateTime.MinValue, String.Empty, String.Empty)

                    ' The original's billing descriptors and PayPal data are copied onto the new
                    ' record, so follow-up charges carry them too.
                    If CCPReqAnsrs.Count > 0 Then
                        SetCustomBillingDescriptionToCCPReqAns(CType(OriginalCreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), CCPReqAnsrs(0), OriginalCreditCardReqAnswer)
                        SetPayPalInformationToCCPReqAns(CType(OriginalCreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), CCPReqAnsrs(0), OriginalCreditCardReqAnswer)
                    End If
                    ' A failed save returns 0; text the caller already put in Message is kept
                    ' instead of the default.
                    If Not CCPReqAnsrs.Save() Then
                        If (String.IsNullOrEmpty(Message)) Then
                            Message = "Unable to save secondary creditcard request answer record"
                        End If
                        Return 0
                    End If
                Else
                    ' A profile older than the original answer contributes only its
                    ' ProfileReference, which the shadow record below uses as its reference.
                    CustomerProfileReference = CType(CustomerCreditCardProfile.GetPropertyValue("ProfileReference"), String)
                End If


            End If

            'Reuse existing authorization ref or profile reference for all secondary transactions
            'unless a new credit card request answer record is created for customer profile update
            If CCPReqAnsrs.Count = 0 Then
                ' With no profile reference, the original authorization reference is reused.
                If (String.IsNullOrEmpty(CustomerProfileReference)) Then
                    CustomerProfileReference = CType(OriginalCreditCardReqAnswer.GetPropertyValue("AuthReference"), String)
                End If
                'Create secondary request record. Use authorization reference/profile reference and/or customer profile information from response
                CCPReqAnsrs = CreateSecondaryCreditCardRequestRecord(OriginalCreditCardReqAnswer, CustomerProfileReference, SecondaryTransactionType, ActualAmount, _
                                        BaseAmount, Batch, ReceiptNumber, VoucherNumber, Application, Message)
                If CCPReqAnsrs Is Nothing Then
                    If String.IsNullOrEmpty(Message) Then
                        Message = "Unable to create secondary creditcard request answer record"
                    End If
                    Return 0
                End If
            End If


            'Now that the request record is created - we will use it for all subsequent processing that is sharable between
            'both customer profile track and secondary transation track
            Select Case SecondaryTransactionType
                Case Enumerations.CreditCardInfo.RequestType.Sale
                    ' Settlement sends OriginalAuthReference with the record's amount and
                    ' currency.
                    SecondaryTransactionResponse = ProcessSettlement(CCPReqAnsrs(0), Message)
                Case Enumerations.CreditCardInfo.RequestType.Credit
                    ' Refunds pass no voucher and no card number, so
                    ' SetCreditCardRequestProperties sends the record's OriginalAuthReference as
                    ' the capture reference for CREDIT records.
                    SecondaryTransactionResponse = ProcessCredit(CCPReqAnsrs(0), Nothing, String.Empty, Application, String.Empty, Message)
                Case Enumerations.CreditCardInfo.RequestType.VoidAuth
                    ' The void response's status is the text Process returned, so approval depends
                    ' on that text being SUCCESS.
                    SecondaryTransactionResponse = ProcessVoidAuthorization(CCPReqAnsrs(0), Message)
                Case Enumerations.CreditCardInfo.RequestType.PreAuth, Enumerations.CreditCardInfo.RequestType.PreSale
                    ' The deferred tax has to be stored before the call, because
                    ' CreateNewLevel2Info reads the field when ProcessReferenceTransaction builds
                    ' VANTIV Level II data.
                    DeferredTaxAmount = pDeferredTaxAmount
                    SecondaryTransactionResponse = ProcessReferenceTransaction(CCPReqAnsrs(0), Message)
                Case Enumerations.CreditCardInfo.RequestType.PreCredit
                    'Not implemented
                Case Enumerations.CreditCardInfo.RequestType.ManulAuth
                    'Not supported (there is a manual auth case in authorize)
            End Select

            ' PreCredit and ManulAuth produce no response, so with an empty Message they end here
            ' with 0, while the record created above stays saved as a new request. The same
            ' happens when a request fails without a message.
            If SecondaryTransactionResponse Is Nothing AndAlso String.IsNullOrEmpty(Message) Then
                Message = "Unable to perform secondary transaction"
                Return 0
            End If

            ' Failures arrive without a response, so the record then gets Message as its reject
            ' reason and the server time as its answer time.
            UpdateCCPRequestAnswer(SecondaryTransactionResponse, CCPReqAnsrs(0), Message)

            ' Message ends with the text of the last validation issue, and the record id is still
            ' returned below even when this save fails.
            If Not CCPReqAnsrs.Save Then
                For Each validationIssue As Validation.IssueBase In CCPReqAnsrs.ValidationIssues
                    Message = validationIssue.Message & Environment.NewLine
                Next
                If String.IsNullOrEmpty(Message) Then
                    ' The fallback text names the handler's response code and reference so the
                    ' caller can still match the transaction.
                    Message = "Unable to update secondary creditcard request answer with response: " & SecondaryTransactionResponse.ResponseCode & " Authorization reference: " & SecondaryTransactionResponse.TransactionReference
                End If
            End If

            ' The id comes from the first record of whichever collection built the request.
            Return CLng(CCPReqAnsrs(0).GetPropertyValue("CreditCardReqAnswerId"))

        End Function
#End Region

#Region "AuthorizationHoldPeriod"
        ''' <summary>
        ''' CCP_AUTH_HOLD_PERIOD is an interface parameter (ApplicationInterfaceParameter)
        ''' intended to store the value of the authorization hold period for a credit card with
        ''' a deferred capture transaction model (Example: Vantiv). It is intended as a number that signifies the duration 
        ''' (in number of days) between a successful authorization and settlement. 
        ''' If this information is not present, the system default it to 8 days. This information is used to track 
        ''' deferred captures for Vantiv transactions to determine if an authorization has expired (Milerel needs to keep 4 
        ''' cents on the credit card - this number is akin to a filter on the rQuest batch file for scrubbing for 
        ''' expiring authorizations). When an authorization has expired, the system forces an authorization against the 
        ''' available credit to keep 4 cents on the credit card for settlement.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property AuthorizationHoldPeriod(ByVal PaymentHandler As String, ByVal MerchantId As String) As Integer Implements ICCProcessingInterface.AuthorizationHoldPeriod
            Get
                'Get the hold period from the interface setting
                Dim HoldPeriod As Integer
                ' TryParse leaves 0 for missing or non-numeric text, so a CCP_AUTH_HOLD_PERIOD of
                ' abc or 0 gives the default, while 30 gives 30. UpdateCCPRequestAnswer adds this
                ' many days to the server date to set a PRE-AUTH expiry.
                Integer.TryParse(CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValue(PaymentHandler, MerchantId, "CCP_AUTH_HOLD_PERIOD", Nothing), HoldPeriod)
                If HoldPeriod = 0 Then
                    'Default hold period
                    HoldPeriod = 8
                End If

                Return HoldPeriod
            End Get
        End Property
#End Region

#Region "SetPayPalToCCP"
        ''' <summary>
        ''' Copies the PayPal token, payor id and transaction id onto the new record by late
        ''' binding, and only when the source has a transaction id. ProcessPreSale uses the same
        ''' transaction-id test to mark a request as PayPal.
        ''' </summary>
        Private Sub SetPayPalInformationToCCPReqAns(ByVal PaymentHandler As String, ByVal NewCreditCardReqAnswer As Object, ByVal OriginalBussinessObject As BusinessObject)


            If Not String.IsNullOrEmpty(CType(OriginalBussinessObject.GetPropertyValue("PaypalTransactionId"), String)) Then

                NewCreditCardReqAnswer.PaypalToken = OriginalBussinessObject.GetPropertyValue("PaypalToken")
                NewCreditCardReqAnswer.PaypalPayorId = OriginalBussinessObject.GetPropertyValue("PaypalPayorId")
                NewCreditCardReqAnswer.PaypalTransactionId = OriginalBussinessObject.GetPropertyValue("PaypalTransactionId")

            End If

        End Sub
#End Region

#Region "Private CheckCard"
        Private Function CheckCard(ByVal CCStartDigits As String, ByVal pstrCCNo As String) As Boolean
            Dim arrStartDigit As String()
            Dim idx As Integer
            Dim intCount As Integer
            Dim longNumber As Long
            Dim startDigit2 As Long
            Dim intPos As Integer
            Dim intLength As Integer
            Dim strCCCheck As String
            Dim startDigit1 As Long


            ' CCStartDigits is a comma list of single prefixes or ranges, such as 4,51-55. An
            ' empty list splits into one blank entry, which is skipped, so the result is False.
            arrStartDigit = CCStartDigits.Split(","c)
            intCount = arrStartDigit.Length - 1


            If intCount < 0 Then
                Return False
            End If

            For idx = 0 To intCount
                If arrStartDigit(idx).Trim <> "" Then
                    intPos = arrStartDigit(idx).Trim.IndexOf("-")
                    ' For a range, the low bound sets the prefix length and a longer high bound
                    ' extends it. With 51-55, the card's first two digits are compared against 51
                    ' to 55.
                    If intPos > 0 Then
                        strCCCheck = arrStartDigit(idx).Trim.Substring(0, intPos)
                        intLength = strCCCheck.Length
                        longNumber = Integer.Parse(strCCCheck)
                        intPos = arrStartDigit(idx).Trim.LastIndexOf("-")
                        strCCCheck = arrStartDigit(idx).Trim.Substring(intPos + 1)
                        If strCCCheck.Length > intLength Then
                            intLength = strCCCheck.Length
                        End If
                        startDigit2 = CType(strCCCheck, Integer)
                    Else
                        ' A single prefix is both bounds and sets its own length: 4 compares the
                        ' first digit against 4 to 4.
                        If TIMSS.Common.Functions.IsNumeric(arrStartDigit(idx).Trim) Then
                            intLength = arrStartDigit(idx).Trim.Length
                            longNumber = Math.Abs(CType(arrStartDigit(idx).Trim, Integer))
                            startDigit2 = Math.Abs(CType(arrStartDigit(idx).Trim, Integer))
                        End If
                    End If


                    ' The card's prefix of the chosen length is compared as a number, so a card
                    ' starting with 53 passes 51-55, and one starting with 56 fails that entry and
                    ' moves to the next.
                    strCCCheck = pstrCCNo.Substring(0, intLength).Trim
                    If TIMSS.Common.Functions.IsNumeric(strCCCheck) Then
                        startDigit1 = CType(strCCCheck, Long)
                        If startDigit1 >= longNumber And startDigit1 <= startDigit2 Then
                            Return True
                        End If
                    End If
                End If
            Next

            ' No entry matched, so the number is rejected.
            Return False

        End Function
#End Region

#Region "Private CheckCCLength"
        Private Function CheckCCLength(ByVal CCLength As String, ByVal pintCCLength As Integer) As Boolean
            Dim arrCCLength As String()
            Dim idx As Integer
            Dim intLength As Integer
            Dim LenStart As Integer
            Dim LenEnd As Integer
            Dim intPos As Integer
            Dim blnLength As Boolean

            ' An empty CCLength allows any length.
            If (CCLength = "") Then
                Return True
            End If
            ' Entries are exact lengths or ranges. With 13,16-19, a 16-digit number misses 13,
            ' matches the range and stops the loop, while 14 digits match neither and return
            ' False.
            arrCCLength = CCLength.Split(","c)
            intLength = arrCCLength.Length - 1

            If intLength < 0 Then
                Return False
            End If

            For idx = 0 To intLength
                If (arrCCLength(idx).Trim <> "") Then
                    intPos = arrCCLength(idx).Trim.IndexOf("-")
                    ' A dash after the first character marks a range, for example 16-19; the text
                    ' before and after it are the bounds.
                    If intPos > 0 Then
                        LenStart = CType(arrCCLength(idx).Trim.Substring(0, intPos), Integer)
                        intPos = arrCCLength(idx).Trim.LastIndexOf("-")
                        LenEnd = CType(arrCCLength(idx).Trim.Substring(intPos + 1), Integer)
                    Else
                        ' A single length is used as both bounds.
                        If TIMSS.Common.Functions.IsNumeric(arrCCLength(idx).Trim) Then
                            LenStart = Math.Abs(CType(arrCCLength(idx).Trim, Integer))
                            LenEnd = Math.Abs(CType(arrCCLength(idx).Trim, Integer))
                        End If
                    End If


                    If pintCCLength >= LenStart And pintCCLength <= LenEnd Then
                        blnLength = True
                        Exit For
                    Else
                        blnLength = False
                    End If
                End If
            Next

            Return blnLength
        End Function
#End Region

#Region "Private ISO2CountryCode"
        Private ReadOnly Property ISO2CountryCode(ByVal BizContext As BusinessContext, ByVal countryCode As String) As String
            Get
                ' Only three-letter codes are converted, and only when both organization ids are
                ' set. Shorter codes such as US, or a context without an organization, come back
                ' unchanged.
                If Not String.IsNullOrEmpty(BizContext.OrgId) AndAlso _
                    Not String.IsNullOrEmpty(BizContext.OrgUnitId) AndAlso _
                    Not String.IsNullOrEmpty(countryCode) AndAlso _
                    countryCode.Length >= 3 Then
                    ' USA and CAN are shortened to their first two letters without a lookup.
                    If countryCode = "USA" OrElse countryCode = "CAN" Then
                        Return countryCode.Substring(0, 2)
                    End If

                    Dim ISO2Code As String = String.Empty
                    Dim ApplicationCountries As BusinessObjectCollection

                    ' Other codes are looked up in ApplicationCountries, and an unknown code gives
                    ' an empty string rather than the input.
                    ApplicationCountries = [Global].GetCollection(BizContext, Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationCountries")
                    If countryCode.Length > 0 Then
                        With ApplicationCountries
                            .Filter.Add("CountryCode", countryCode)
                            .Fill()
                            If .Count > 0 Then
                                ISO2Code = CType(.Item(0).GetPropertyValue("ISO2CountryCode"), String)
                            End If
                        End With
                    End If
                    Return ISO2Code
                Else
                    Return countryCode
                End If
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Returns the country description from ApplicationCountries, or the code itself when
        ''' nothing matches. AddAdditionalResponse uses it to replace the &lt;country&gt; marker in
        ''' a handler message.
        ''' </summary>
        Private Function GetCountryDescription(ByVal BizContext As BusinessContext, ByVal countryCode As String) As String

            Dim CountryDescription As String
            Dim ApplicationCountries As BusinessObjectCollection

            ApplicationCountries = [Global].GetCollection(BizContext, Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationCountries")
            If countryCode.Length > 0 Then
                With ApplicationCountries
                    .Filter.Add("CountryCode", countryCode)
                    .Fill()
                    If .Count > 0 Then
                        CountryDescription = CType(.Item(0).GetPropertyValue("CountryDescription"), String)
                        Return CountryDescription
                    End If
                End With
            End If
            Return countryCode
        End Function

        ''' <summary>
        ''' Builds one read-only query from whichever arguments are set and returns its first row,
        ''' or Nothing. Empty strings, Nothing and zero ids add no filter.
        ''' </summary>
        Public Function GetCreditCardRequestAnswer(ByVal BizContext As BusinessContext, ByVal creditCardReqAnswerId As Long, ByVal receiptNumber As Long, ByVal requestType As String, ByVal settlementNumber As String, ByVal approvedFlag As String, ByVal SessionID As String, ByVal CCBatch As String, ByVal maxCreditCardReqAnswerId As Long) As BusinessObject Implements ICCProcessingInterface.GetCreditCardRequestAnswer

            Dim objMainCollection As BusinessObjectCollection = [Global].GetCollectionReadOnly(BizContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")

            With objMainCollection
                ' An exact id wins; only without one does maxCreditCardReqAnswerId add a LessThan
                ' filter, which looks for records older than that id.
                If creditCardReqAnswerId > 0 Then
                    .Filter.Add("creditCardReqAnswerId", CStr(creditCardReqAnswerId))
                ElseIf maxCreditCardReqAnswerId > 0 Then
                    .Filter.Add("creditCardReqAnswerId", Enumerations.QueryOperatorEnum.LessThan, maxCreditCardReqAnswerId.ToString())
                End If

                If receiptNumber > 0 Then
                    .Filter.Add("ReceiptNumber", CStr(receiptNumber))
                End If
                If SessionID IsNot Nothing AndAlso SessionID <> "" Then
                    .Filter.Add("SessionID", SessionID)
                End If
                If Not String.IsNullOrEmpty(CCBatch) Then
                    .Filter.Add("Batch", CCBatch)
                End If


                If Not requestType Is Nothing AndAlso requestType.Length > 0 Then
                    ' A comma in requestType switches to an In filter, so PRE-AUTH,PRE-SALE
                    ' matches either type.
                    If requestType.Contains(",") = True Then
                        .Filter.Add("ReqTypeCode", Enumerations.QueryOperatorEnum.In, requestType)
                    Else
                        .Filter.Add("ReqTypeCode", requestType)
                    End If

                End If

                If Not settlementNumber Is Nothing AndAlso settlementNumber.Length > 0 Then

                    ' The text Null, in any letter case, asks for rows that have no settlement
                    ' number; any other text must match exactly.
                    If String.Compare(settlementNumber, "Null", True) = 0 Then

                        .Filter.Add("SettlementNumber", Enumerations.QueryOperatorEnum.IsNull, "")
                    Else
                        .Filter.Add("SettlementNumber", settlementNumber)
                    End If

                End If

                If Not approvedFlag Is Nothing AndAlso approvedFlag.Length > 0 Then
                    .Filter.Add("ApprovedFlag", approvedFlag)
                End If


                .Fill()

                If .Count > 0 Then
                    Return .Item(0)
                End If

            End With

            Return Nothing
        End Function

        ''' <summary>
        ''' Loads one profile by id for update, or returns Nothing when none matches.
        ''' </summary>
        Public Function GetCustomerCreditCardProfile(ByVal BizContext As BusinessContext, ByVal CustomerCreditCardProfileId As Long) As BusinessObject
            Dim customerCreditCardProfileBC As BusinessObjectCollection
            customerCreditCardProfileBC = [Global].GetCollection(BizContext, Enumerations.NamespaceEnum.CustomerInfo, "CustomerCreditCardProfiles")
            customerCreditCardProfileBC.Filter.Add("CustomerCreditCardProfileId", CStr(CustomerCreditCardProfileId))
            customerCreditCardProfileBC.Fill()
            If (customerCreditCardProfileBC.Count > 0) Then
                Return customerCreditCardProfileBC.Item(0)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the customer with these master and sub ids. FillCreditCardRequestRecord uses it
        ''' for names, phone and email when the caller passed no label name.
        ''' </summary>
        Private ReadOnly Property Payor(ByVal BizContext As BusinessContext, ByVal masterCustomerId As String, ByVal subCustomerId As Integer) As BusinessObject
            Get
                Dim objMainCollection As BusinessObjectCollection = [Global].GetCollectionReadOnly(BizContext, Enumerations.NamespaceEnum.CustomerInfo, "Customers")
                With objMainCollection
                    .Filter.Add("MasterCustomerId", masterCustomerId)
                    .Filter.Add("SubCustomerId", CStr(subCustomerId))
                    .Fill()
                    If .Count > 0 Then
                        Return .Item(0)
                    End If
                End With

                Return Nothing
            End Get
        End Property

#Region "Private GetRequestTypeString"
        ''' <summary>
        ''' Maps each request type to the ReqTypeCode text that is stored on records and compared
        ''' throughout this class, for example PreSale to PRE-SALE. An unmapped value throws
        ''' ArgumentException.
        ''' </summary>
        Private Function GetRequestTypeString(ByVal RequestTypeEnum As Enumerations.CreditCardInfo.RequestType) As String
            Select Case RequestTypeEnum
                Case Enumerations.CreditCardInfo.RequestType.AccountVerification : Return "ACCOUNT-VERIFICATION"
                Case Enumerations.CreditCardInfo.RequestType.Credit : Return "CREDIT"
                Case Enumerations.CreditCardInfo.RequestType.Inquire : Return "INQUIRE"
                Case Enumerations.CreditCardInfo.RequestType.ManulAuth : Return "MANUL-AUTH"
                Case Enumerations.CreditCardInfo.RequestType.NewCustomerProfile : Return "NEW-CUSTOMER-PROFILE"
                Case Enumerations.CreditCardInfo.RequestType.Sale : Return "SALE"
                Case Enumerations.CreditCardInfo.RequestType.PreAuth : Return "PRE-AUTH"
                Case Enumerations.CreditCardInfo.RequestType.PreCredit : Return "PRE-CREDIT"
                Case Enumerations.CreditCardInfo.RequestType.PreSale : Return "PRE-SALE"
                Case Enumerations.CreditCardInfo.RequestType.Reference : Return "REFERENCE"
                Case Enumerations.CreditCardInfo.RequestType.UpdateCustomerProfile : Return "UPDATE-CUSTOMER-PROFILE"
                Case Enumerations.CreditCardInfo.RequestType.VoidAuth : Return "VOID-AUTH"
                Case Enumerations.CreditCardInfo.RequestType.VoidCredit : Return "VOID-CREDIT"
                Case Else : Throw New ArgumentException("Unknow credit card authorization request type", "RequestType")
            End Select
        End Function
#End Region

#Region "Private CreateSecondaryCreditCardRequestRecord"
        ''' <summary>
        ''' Returns a "shadow" request bizobject collection off the original answer record. The records
        ''' cannot contact the new request or the existing authorization reference from the original request are copied from the parent record as well
        ''' </summary>
        ''' <param name="OriginalCreditCardReqAnswer"></param>
        ''' <param name="AuthReference"></param>
        ''' <param name="NewRequestType"></param>
        ''' <param name="ActualAmount"></param>
        ''' <param name="BaseAmount"></param>
        ''' <param name="Batch"></param>
        ''' <param name="ReceiptNumber"></param>
        ''' <param name="VoucherNumber"></param>
        ''' <param name="Message"></param>
        ''' <returns>Returns "null" collection if creation is unsuccessful.</returns>
        ''' <remarks></remarks>
        Private Function CreateSecondaryCreditCardRequestRecord(ByVal OriginalCreditCardReqAnswer As BusinessObject, ByVal AuthReference As String, _
                                                                ByVal NewRequestType As Enumerations.CreditCardInfo.RequestType, _
                                                                ByVal ActualAmount As Decimal, ByVal BaseAmount As Decimal, ByVal Batch As String, _
                                                                ByVal ReceiptNumber As Long, ByVal VoucherNumber As Long, ByVal Application As String, _
                                                                ByRef Message As String) As BusinessObjectCollection
            Try
                ' The copy is created in a new context built from the current user id and the
                ' original record's organization, so it belongs to the original's organization
                ' whatever context the caller is in.
                Dim SecondaryCollection As BusinessObjectCollection = [Global].GetCollection(New BusinessContext(OriginalCreditCardReqAnswer.Container.BusinessContext.UserId, CType(OriginalCreditCardReqAnswer.GetPropertyValue("OrganizationId"), String), CType(OriginalCreditCardReqAnswer.GetPropertyValue("OrganizationUnitId"), String)), Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
                Dim SecondaryObject As BusinessObject

                If (OriginalCreditCardReqAnswer IsNot Nothing) Then
                    ' The original's operator alias is carried over so the copy records the same
                    ' operator.
                    SecondaryCollection.AddModOperatorAlias = OriginalCreditCardReqAnswer.AddModOperatorAlias
                End If
                SecondaryObject = SecondaryCollection.Add()

                'Set values needed for post-authorization
                SetCustomBillingDescriptionToCCPReqAns(CType(OriginalCreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), SecondaryObject, OriginalCreditCardReqAnswer)

                SetPayPalInformationToCCPReqAns(CType(OriginalCreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), SecondaryObject, OriginalCreditCardReqAnswer)

                ' Walks every stored, writable column; auto-numbered columns and those read-only
                ' on insert are left to the data layer.
                For Each VP As ValuePropertyInfo In SecondaryObject.Schema.ValueProperties
                    If Not (String.IsNullOrEmpty(VP.ColumnName)) AndAlso Not (VP.IsAutoNumbered) AndAlso Not (VP.IsReadOnly.OnInsert) Then
                        Select Case VP.ColumnName.ToUpper()
                            Case "BATCH"
                                ' An empty batch, or a receipt or voucher number of 0, leaves the
                                ' column unset. The original's value is not copied for these
                                ' columns, because Case Else is not reached.
                                If Not String.IsNullOrEmpty(Batch) Then
                                    SecondaryObject.SetPropertyValue(VP, Batch, Enumerations.ValuePropogationFlags.Copy)
                                End If
                            Case "RECEIPT_NO"
                                If ReceiptNumber > 0 Then
                                    SecondaryObject.SetPropertyValue(VP, ReceiptNumber, Enumerations.ValuePropogationFlags.Copy)
                                End If
                            Case "VOUCHER_NO"
                                If VoucherNumber > 0 Then
                                    SecondaryObject.SetPropertyValue(VP, VoucherNumber, Enumerations.ValuePropogationFlags.Copy)
                                End If
                            Case "ACTUAL_AMOUNT"
                                ' Amounts are always the new ones, even 0, so a partial settlement
                                ' or refund carries its own amount.
                                SecondaryObject.SetPropertyValue(VP, ActualAmount, Enumerations.ValuePropogationFlags.Copy)
                            Case "BASE_AMOUNT"
                                SecondaryObject.SetPropertyValue(VP, BaseAmount, Enumerations.ValuePropogationFlags.Copy)
                            Case "REQ_TYPE_CODE"
                                'Required field
                                SecondaryObject.SetPropertyValue(VP, GetRequestTypeString(NewRequestType), Enumerations.ValuePropogationFlags.Copy)
                            Case "REQUESTER"
                                'Audit Field
                                If Not OriginalCreditCardReqAnswer Is Nothing Then
                                    SecondaryObject.SetPropertyValue(VP, OriginalCreditCardReqAnswer.AddModOperatorAlias, Enumerations.ValuePropogationFlags.Copy)
                                Else
                                    SecondaryObject.SetPropertyValue(VP, OriginalCreditCardReqAnswer.Container.BusinessContext.UserId, Enumerations.ValuePropogationFlags.Copy)
                                End If

                            Case "APPLICATION"
                                If Not String.IsNullOrEmpty(Application) Then
                                    SecondaryObject.SetPropertyValue(VP, Application, Enumerations.ValuePropogationFlags.Copy)
                                End If
                            Case "COMMENTS"
                                ' COMMENTS gets the new record's id as it stands before the save.
                                SecondaryObject.SetPropertyValue(VP, SecondaryObject.GetPropertyValue("CreditCardReqAnswerId"), Enumerations.ValuePropogationFlags.Copy)
                            Case "REQ_TIMESTAMP", "REQ_STATUS_DATE"
                                'Audit Field
                                SecondaryObject.SourceRow(VP.ColumnName) = [Global].App.ServerDateTime
                            Case "REQ_STATUS_CODE"
                                'Optional field
                                SecondaryObject.SetPropertyValue(VP, "NEW-REQUEST", Enumerations.ValuePropogationFlags.Copy)
                            Case "LOG_MESSAGE"
                                'Optional field
                                SecondaryObject.SetPropertyValue(VP, "New Request Submitted.", Enumerations.ValuePropogationFlags.Copy)
                            Case "ORIGINAL_AUTH_REFERENCE"
                                ' The reference chosen by PerformSecondaryTransaction becomes the
                                ' original reference that settlement, void and reference requests
                                ' send.
                                SecondaryObject.SetPropertyValue(VP, AuthReference, Enumerations.ValuePropogationFlags.Copy)
                            Case "ORIGINAL_REQUEST_TOKEN"
                                'Optional
                                SecondaryObject.SetPropertyValue(VP, OriginalCreditCardReqAnswer.GetPropertyValue("RequestToken"), Enumerations.ValuePropogationFlags.Copy)
                            Case "ORIGINAL_REQ_TYPE_CODE"
                                'Optional
                                SecondaryObject.SetPropertyValue(VP, OriginalCreditCardReqAnswer.GetPropertyValue("ReqTypeCode"), Enumerations.ValuePropogationFlags.Copy)
                            Case "CUSTOMER_IP_ADDRESS"
                                'Load up the local IP address
                                SecondaryObject.SetPropertyValue(VP, Dns.GetHostEntry(Dns.GetHostName).AddressList(0).ToString(), Enumerations.ValuePropogationFlags.Copy)
                            ' Leaving these three unset means the copy starts unapproved, without
                            ' an authorization code and unsettled, so the answer alone decides
                            ' them.
                            Case "APPROVED_FLAG", "CC_AUTHORIZATION", "SETTLEMENT_NO"
                                'Nullify all special fields
                            Case Else
                                ' Every other column takes the original's value by property name.
                                SecondaryObject.SetPropertyValue(VP, OriginalCreditCardReqAnswer.GetPropertyValue(VP.Name), Enumerations.ValuePropogationFlags.Copy)
                        End Select
                    End If
                Next

                ' The copy is saved here so the caller gets a stored record. On failure Message
                ' holds the last validation text and Nothing is returned.
                If Not SecondaryCollection.Save() Then
                    For Each validationIssue As Validation.IssueBase In SecondaryCollection.ValidationIssues
                        Message = validationIssue.Message & Environment.NewLine
                    Next
                    Return Nothing
                End If

                Return SecondaryCollection
            Catch ex As Exception
                ' Any exception, such as a failed host lookup or an unmapped request type, ends in
                ' Nothing with the exception text in Message.
                Message = ex.Message
                Return Nothing

            End Try
        End Function
#End Region

#Region "Private FillCreditCardRequestRecord"
        ''' <summary>
        ''' Writes one request record by late binding on its properties. Callers pass empty strings,
        ''' zeros and MinValue for parts that do not apply, and the checks below keep those out of
        ''' the record.
        ''' </summary>
        Private Sub FillCreditCardRequestRecord(ByRef CreditCardReqAnswer As BusinessObject, ByVal OrgID As String, _
                            ByVal OrgUnitID As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, _
                            ByVal AddressLine1 As String, ByVal City As String, ByVal State As String, _
                            ByVal Zip As String, ByVal Country As String, ByVal Batch As String, _
                            ByVal ReceiptNumber As Long, ByVal OriginalReceiptNumber As Long, _
                            ByVal VoucherNumber As Long, ByVal CCNumber As String, _
                            ByVal CCExpirationDate As Date, ByVal CCName As String, _
                            ByVal CCStartDate As Date, ByVal CCIssuerNumber As Integer, _
                            ByVal ActualAmount As Double, ByVal BaseAmount As Double, _
                            ByVal CurrencyCode As String, ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal ReqTypeCode As String, _
                            ByVal ReqStatusCode As String, ByVal SettlementNumber As Integer, _
                            ByVal ApprovedFlag As Boolean, ByVal LogMessage As String, ByVal CCAuthorization As String,
                            ByVal OriginalAuthReference As String, ByVal OriginalAuthToken As String,
                            ByVal OriginalCCAuthRequestType As String, ByVal Application As String,
                            ByVal CustomerIpAddress As String, ByVal SessionID As String, ByVal CusCreditCardProfile As Long,
                            ByVal LabelName As String, ByVal FirstName As String, ByVal LastName As String, ByVal Email As String, ByVal PhoneNumber As String,
                            ByVal AnsTimeStamp As Date, ByVal AuthReference As String, ByVal CardType As String)
            Dim Customer As BusinessObject = Nothing

            With CType(CreditCardReqAnswer, Object)
                .OrganizationId = OrgID
                .OrganizationUnitId = OrgUnitID
                .MasterCustomerId = MasterCustomerId
                .SubCustomerId = SubCustomerId
                ' Requester is the record's own operator alias, which callers set on the
                ' collection beforehand.
                .Requester = .AddModOperatorAlias
                ' Addresses longer than 30 characters are cut to 30.
                If (Not String.IsNullOrEmpty(AddressLine1)) AndAlso (AddressLine1.Length > 30) Then
                    AddressLine1 = AddressLine1.Substring(0, 30)
                End If
                .Address1 = AddressLine1
                .City = City
                .State = State
                If (Not String.IsNullOrEmpty(Zip)) Then
                    ' Dashes are removed from postal codes, so 12345-6789 becomes 123456789.
                    Zip = Zip.Replace("-", String.Empty)
                End If
                .PostalCode = Zip
                .CountryCode = Country
                ' The description column gets the code, not a looked-up name.
                .CountryDescription = Country
                .Batch = Batch
                ' Receipt, original receipt and voucher numbers of 0 leave their columns unset.
                If (ReceiptNumber > 0) Then
                    .ReceiptNumber = ReceiptNumber
                End If
                If Not String.IsNullOrEmpty(SessionID) Then
                    .SessionID = SessionID
                End If
                If (OriginalReceiptNumber > 0) Then
                    .OriginalReceiptNumber = OriginalReceiptNumber
                End If
                If (VoucherNumber > 0) Then
                    .VoucherNumber = VoucherNumber
                End If
                ' This method stores only masked and partial forms of the card number; the clear
                ' number is not written to the record here.
                .CCAcctNumber = TIMSS.Common.Functions.GetMaskedCreditCardNo(CCNumber)
                .CCExpirationDate = CCExpirationDate
                .PartialCCAccountNumber = TIMSS.Common.Functions.GetPartialCreditCardNo(CCNumber)
                .CCName = CCName
                ' A MinValue start date leaves the column unset.
                If CCStartDate > DateTime.MinValue Then
                    .CCStartDate = CCStartDate
                End If

                .CCIssuerNumber = CCIssuerNumber
                .ActualAmount = ActualAmount
                .BaseAmount = BaseAmount
                If (String.IsNullOrEmpty(CurrencyCode)) Then
                    ' Without a currency code, the handler's CURRENCY interface parameter is used.
                    .currencycode = CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValue(PaymentHandler, MerchantId, "CURRENCY", Nothing)
                Else
                    .CurrencyCode = CurrencyCode
                End If
                .PaymentHandler = PaymentHandler
                .MerchantId = MerchantId

                ' Names, phone and email are looked up from the customer only when no label name
                ' was passed. RecordCreditCardRequest passes the receipt's payor data, while the
                ' other callers pass empty strings and so trigger the lookup.
                If [String].IsNullOrEmpty(LabelName) Then
                    Customer = Payor(CreditCardReqAnswer.BusinessContext, MasterCustomerId, SubCustomerId)
                    If Customer IsNot Nothing Then

                        LabelName = Customer.GetPropertyValue("LabelName")
                        FirstName = Customer.GetPropertyValue("FirstName")
                        LastName = Customer.GetPropertyValue("LastName")
                        PhoneNumber = Customer.GetPropertyValue("HomePhone")
                        Email = Customer.GetPropertyValue("PrimaryEmailAddress")
                    End If
                End If

                ' An empty card name falls back to the label name, so the name split below has
                ' text to work on.
                If (String.IsNullOrEmpty(CCName)) Then
                    CCName = LabelName
                    .CCName = CCName
                End If
                .HomePhone = PhoneNumber
                .EmailAddress = Email

                ' A known last name found anywhere in the card name, in any letter case, is used
                ' as is. Otherwise the last word is taken: Mary Ann Smith with no known last name
                ' gives Smith, and a single word such as Smith becomes the whole last name.
                If LastName.Length > 0 AndAlso CCName.ToUpper().Contains(LastName.ToUpper()) Then
                    .LastName = LastName
                Else
                    If CCName.Trim().Contains(" ") Then
                        .LastName = CCName.Trim().Substring(CCName.Trim().LastIndexOf(" "), CCName.Trim().Length - CCName.Trim().LastIndexOf(" ")).Trim()
                    Else
                        .LastName = CCName.Trim()
                    End If
                End If
                ' A known first name found in the card name is used. Otherwise the first word is
                ' taken when the name has more than one, so Mary Ann Smith gives Mary.
                If FirstName.Length > 0 AndAlso CCName.ToUpper().Contains(FirstName.ToUpper()) Then
                    .FirstName = FirstName
                Else
                    If .LastName <> CCName.Trim() AndAlso CCName.Trim().Contains(" ") AndAlso CCName.Trim().Length > CCName.Trim().IndexOf(" ") Then
                        .FirstName = CCName.Trim().Substring(0, CCName.Trim().IndexOf(" ")).Trim()
                    Else
                        ' For VERISIGN, a single-word name leaves FirstName unset.
                        If PaymentHandler <> "VERISIGN" Then
                            .FirstName = CCName  'Need to pass FirstName and LastName separately for Vantiv Contract stream(Account Verification), Else system calls SplitCardNameToFirstAndLastName from PaymentHandler
                        End If
                    End If
                End If

                .ReqTypeCode = ReqTypeCode
                .ReqTimestamp = [Global].App.ServerDateTime
                ' An empty status becomes NEW REQUEST with the matching log text; Credit,
                ' VoidCredit and the pre-settled path pass their own status and log.
                If (String.IsNullOrEmpty(ReqStatusCode)) Then
                    ReqStatusCode = "NEW REQUEST"
                    LogMessage = "New Request Submitted."
                End If
                .ReqStatusCode = ReqStatusCode
                .LogMessage = LogMessage
                .ApprovedFlag = ApprovedFlag
                If (AnsTimeStamp <> DateTime.MinValue) Then
                    ' AnswerTimestamp is read-only on insert, so the flag is lifted just for this
                    ' assignment and then restored. Only RecordCreditCardRequest's pre-settled
                    ' sale passes a timestamp.
                    .Schema.Schema("AnswerTimestamp").IsReadOnly.OnInsert = False
                    .AnswerTimestamp = AnsTimeStamp
                    .Schema.Schema("AnswerTimestamp").IsReadOnly.OnInsert = True

                End If

                ' AuthReference is treated the same way; it is non-empty only for the pre-settled
                ' sale of application LCK001.
                If (Not String.IsNullOrEmpty(AuthReference)) Then
                    .Schema.Schema("AuthReference").IsReadOnly.OnInsert = False
                    .AuthReference = AuthReference
                    .Schema.Schema("AuthReference").IsReadOnly.OnInsert = True
                End If

                ' A settlement number of 0 leaves the column unset, so -1 is the only value the
                ' callers here write.
                If SettlementNumber <> 0 Then
                    .SettlementNumber = SettlementNumber
                End If
                .CCAuthorization = CCAuthorization
                .OriginalAuthReference = OriginalAuthReference
                .OriginalRequestToken = OriginalAuthToken
                .OriginalReqType = OriginalCCAuthRequestType
                .Application = Application
                ' Comments holds the record id as it stands before the first save.
                .Comments = .GetPropertyValue("CreditCardReqAnswerId")
                If String.IsNullOrEmpty(CustomerIpAddress) Then
                    ' Without a customer IP, the first address of the local host is recorded.
                    CustomerIpAddress = Dns.GetHostEntry(Dns.GetHostName).AddressList(0).ToString()
                End If
                .CustomerIpAddress = CustomerIpAddress
                ' The profile id is stored as passed; 0 stays until UpdateCCPRequestAnswer or
                ' AddAdditionalResponse sets one.
                .CustomerCreditCardProfileId = CusCreditCardProfile

                ' Pre-sale and pre-auth records keep their starting amount and type in the
                ' original columns, which replaces the OriginalCCAuthRequestType set above.
                If ReqTypeCode = "PRE-SALE" OrElse ReqTypeCode = "PRE-AUTH" Then
                    .OriginalAcutalAmount = ActualAmount
                    .OriginalReqType = ReqTypeCode
                End If
                .CardType = CardType

            End With
        End Sub
#End Region

        ''' <summary>
        ''' Fills a request record from a receipt, for Authorize and for the replacement record
        ''' after a listed verification decline. It chooses type, status and amounts from the
        ''' request type and pre-settled flag, then hands everything to FillCreditCardRequestRecord.
        ''' </summary>
        Private Sub RecordCreditCardRequest(ByRef CreditCardReqAnswer As BusinessObject, ByVal RequestType As Enumerations.CreditCardInfo.RequestType, _
                        ByVal PreSettledFlag As Boolean, ByVal Application As String, _
                        ByVal FARReceipt As BusinessObject, ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal AuthReference As String, _
                        ByVal CreditCardType As String)
            Dim Payor As BusinessObject = Nothing
            Dim PayorOrgId, PayorOrgUnitId, PayorMasterCustomerId As String
            PayorOrgId = CType(FARReceipt.GetPropertyValue("OrganizationId"), String)
            PayorOrgUnitId = CType(FARReceipt.GetPropertyValue("OrganizationUnitId"), String)
            PayorMasterCustomerId = CType(FARReceipt.GetPropertyValue("MasterCustomerId"), String)

            Dim PayorSubCustomerId As Integer = CType(FARReceipt.GetPropertyValue("SubCustomerId"), Integer)
            Dim CCAddressLine1 As String = CType(FARReceipt.GetPropertyValue("CCAddress1"), String)
            Dim CCCity As String = CType(FARReceipt.GetPropertyValue("CCCity"), String)
            Dim CCState As String = CType(FARReceipt.GetPropertyValue("CCState"), String)
            Dim CCZip As String = CType(FARReceipt.GetPropertyValue("CCPostalCode"), String)
            Dim CCCountry As String = CType(FARReceipt.GetPropertyValue("CCCountryCode"), String)
            Dim Batch As String = CType(FARReceipt.GetPropertyValue("Batch"), String)
            Dim CCName As String
            Dim CCIssuerNumber As Integer
            Dim SessionID As String
            Dim ReceiptNumber As Long = CType(FARReceipt.GetPropertyValue("ReceiptNumber"), Long)
            Dim VoucherNumber As Long
            Dim OriginalReceiptNumber As Long = CType(FARReceipt.GetPropertyValue("OriginalReceiptNumber"), Long)
            Dim CCNumber, CCAuthorization, CustomerIpAddress, CurrencyCode As String
            Dim CCExpirationDate As Date = CType(FARReceipt.GetPropertyValue("CCExpirationDate"), Date)
            Dim CCStartDate As Date = CType(FARReceipt.GetPropertyValue("CCStartDate"), Date)
            Dim ReqTypeCode, ReqStatusString, LogMessage, TimesettlefieldforPaypal As String
            Dim SettlementNumber As Integer
            Dim ApprovedFlag As Boolean

            ' The decrypted card number is passed on, and FillCreditCardRequestRecord stores only
            ' masked forms of it.
            CCNumber = CType(FARReceipt.GetPropertyValue("CCReferenceDecrypted"), String)
            CCName = CType(FARReceipt.GetPropertyValue("CCName"), String)
            CCIssuerNumber = CType(FARReceipt.GetPropertyValue("CCIssuerNumber"), Integer)

            CustomerIpAddress = CType(FARReceipt.GetPropertyValue("IPAddress"), String)
            SessionID = CType(FARReceipt.GetPropertyValue("SessionID"), String)
            CurrencyCode = CType(FARReceipt.GetPropertyValue("CurrencyCode"), String)
            ReqTypeCode = String.Empty
            ReqStatusString = String.Empty
            LogMessage = String.Empty
            CCAuthorization = String.Empty
            TimesettlefieldforPaypal = String.Empty
            Dim OriginalAuthReference As String = AuthReference

            ' The type code defaults to the request type's text; only a pre-settled pre-sale
            ' changes it.
            ReqTypeCode = GetRequestTypeString(RequestType)
            Dim ActualAmount As Double
            Dim BaseDepositAmount As Double
            Dim time As Date
            Select Case RequestType
                Case Enumerations.CreditCardInfo.RequestType.PreSale
                    ' A pre-settled pre-sale is recorded as a finished SALE: COMPLETE, settlement
                    ' -1 and approved, with the receipt's authorization code and the receipt date
                    ' as answer time.
                    If PreSettledFlag Then
                        ReqTypeCode = GetRequestTypeString(Enumerations.CreditCardInfo.RequestType.Sale)
                        ReqStatusString = "COMPLETE"
                        SettlementNumber = -1
                        LogMessage = "Receipt Charge (Settled) recorded"
                        CCAuthorization = CType(FARReceipt.GetPropertyValue("CCAuthorization"), String)
                        time = CType(FARReceipt.GetPropertyValue("ReceiptDate"), Date)
                        ApprovedFlag = True
                        ' For application LCK001 the receipt reference goes into the AuthReference
                        ' position, so it becomes the record's AuthReference.
                        If FARReceipt.GetPropertyValue("Application") = "LCK001" Then
                            TimesettlefieldforPaypal = FARReceipt.GetPropertyValue("ReceiptReference")
                        End If
                    End If
                    ' Pre-sales charge the deposit amounts, pre-auths the deferred amounts,
                    ' verification zero, and manual authorization the deposit amounts with the
                    ' receipt's code. Other types, such as new profiles, keep 0.
                    ActualAmount = CType(FARReceipt.GetPropertyValue("ActualDepositAmount"), Double)
                    BaseDepositAmount = CType(FARReceipt.GetPropertyValue("BaseDepositAmount"), Double)
                Case Enumerations.CreditCardInfo.RequestType.PreAuth
                    ActualAmount = CType(FARReceipt.GetPropertyValue("ActualDeferredAmount"), Double)
                    BaseDepositAmount = CType(FARReceipt.GetPropertyValue("BaseDeferredAmount"), Double)
                Case Enumerations.CreditCardInfo.RequestType.AccountVerification
                    ActualAmount = 0
                    BaseDepositAmount = 0
                Case Enumerations.CreditCardInfo.RequestType.ManulAuth
                    CCAuthorization = CType(FARReceipt.GetPropertyValue("CCAuthorization"), String)
                    ActualAmount = CType(FARReceipt.GetPropertyValue("ActualDepositAmount"), Double)
                    BaseDepositAmount = CType(FARReceipt.GetPropertyValue("BaseDepositAmount"), Double)
            End Select
            Dim Phone As String = String.Empty
            Dim PhoneNumber As String = String.Empty
            ' The payer's primary, active PHONE communication supplies the phone number; when
            ' there is none, the phone stays empty.
            Dim CommCollection As BusinessObjectCollection = [Global].GetCollectionReadOnly(CreditCardReqAnswer.BusinessContext, Enumerations.NamespaceEnum.CustomerInfo, "CustomerCommunications")
            CommCollection.Filter.Add("MasterCustomerId", PayorMasterCustomerId)
            CommCollection.Filter.Add("SubCustomerId", CStr(PayorSubCustomerId))
            CommCollection.Filter.Add("PrimaryFlag", "Y")
            CommCollection.Filter.Add("ActiveFlag", "Y")
            CommCollection.Filter.Add("CommTypeCode", "PHONE")
            CommCollection.Fill()
            ''Verisign requires phone number less than 10 characters and at least 7 characters
            If CommCollection.Count > 0 Then
                ' USA numbers are kept only when they are exactly 10 characters and others only
                ' when they have 12 or more; any other length leaves the phone empty.
                If CObj(CommCollection(0)).CountryCode = "USA" Then
                    Phone = CObj(CommCollection(0)).SearchPhoneAddress
                    If (Phone.Length = 10) Then
                        PhoneNumber = Phone
                    End If
                Else
                    'For international addresses, the phone number could be in excess of 15 digts
                    Phone = CObj(CommCollection(0)).SearchPhoneAddress
                    If (Phone.Length >= 12) Then
                        PhoneNumber = Phone
                    End If

                End If
            End If

            ' CYBERSOURCE profile requests are recorded without batch, receipt, amounts, status,
            ' IP, session or payor names. FillCreditCardRequestRecord then falls back to NEW
            ' REQUEST and to a customer lookup.
            If (RequestType = Enumerations.CreditCardInfo.RequestType.NewCustomerProfile) AndAlso (PaymentHandler = "CYBERSOURCE") Then
                FillCreditCardRequestRecord(CreditCardReqAnswer, PayorOrgId, PayorOrgUnitId, _
                                       PayorMasterCustomerId, PayorSubCustomerId, CCAddressLine1, CCCity, CCState, CCZip, _
                                      CCCountry, String.Empty, 0, 0, 0, CCNumber, _
                                      CCExpirationDate, CCName, CCStartDate, CCIssuerNumber, _
                                      0, 0, CurrencyCode, PaymentHandler, MerchantId, ReqTypeCode, _
                                      String.Empty, 0, False, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Application, String.Empty, String.Empty, 0, _
                                      String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, DateTime.MinValue, String.Empty, CreditCardType)
            Else

                ' All other requests carry the receipt's numbers, amounts, status, payor names,
                ' phone, answer time and reference.
                FillCreditCardRequestRecord(CreditCardReqAnswer, PayorOrgId, PayorOrgUnitId, _
                                      PayorMasterCustomerId, PayorSubCustomerId, CCAddressLine1, CCCity, CCState, CCZip, _
                                     CCCountry, Batch, ReceiptNumber, OriginalReceiptNumber, VoucherNumber, CCNumber, _
                                     CCExpirationDate, CCName, CCStartDate, CCIssuerNumber, _
                                     ActualAmount, BaseDepositAmount, CurrencyCode, PaymentHandler, MerchantId, ReqTypeCode, _
                                     ReqStatusString, SettlementNumber, ApprovedFlag, LogMessage, CCAuthorization,
                                     OriginalAuthReference, String.Empty, String.Empty, Application, CustomerIpAddress, SessionID, 0, _
                                     CStr(CType(FARReceipt, Object).PayorCustomer.GetPropertyValue("LabelName")), _
                                     CStr(CType(FARReceipt, Object).PayorCustomer.GetPropertyValue("FirstName")), _
                                     CStr(CType(FARReceipt, Object).PayorCustomer.GetPropertyValue("LastName")), _
                                     CStr(CType(FARReceipt, Object).PayorCustomer.GetPropertyValue("PrimaryEmailAddress")), _
                                     PhoneNumber, time, TimesettlefieldforPaypal, CreditCardType)
            End If
        End Sub
#Region "Private RecordEcheckRequest"
        ''' <summary>
        ''' Fills an eCheck request record from the receipt as a NEW-REQUEST SALE. It masks the tax
        ''' id and, depending on a parameter, prefixes the check number to the account number.
        ''' </summary>
        Private Sub RecordEcheckRequest(ByRef eCheckReqAnswer As BusinessObject, ByVal Application As String,
                           ByVal FARReceipt As BusinessObject, ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal AuthReference As String)
            Dim TaxId As String = String.Empty
            If String.IsNullOrEmpty(Application) Then

                'This is for the interface service only. Because FR does not pass App code for auth.
                'Settlement still will pass App code (should be FAR002)
                Application = "FAR002"

            End If
            With CType(eCheckReqAnswer, Object)
                .OrganizationId = FARReceipt.GetPropertyValue("OrganizationId")
                .OrganizationUnitId = FARReceipt.GetPropertyValue("OrganizationUnitId")
                .MasterCustomerId = FARReceipt.GetPropertyValue("MasterCustomerId")
                .SubCustomerId = FARReceipt.GetPropertyValue("SubCustomerId")
                .Requester = FARReceipt.AddModOperatorAlias
                .Name = FARReceipt.GetPropertyValue("CCName")
                .PhoneNumber = FARReceipt.GetPropertyValue("PhoneNumber")
                .EmailAddress = FARReceipt.GetPropertyValue("EmailAddress")
                .Address1 = FARReceipt.GetPropertyValue("CCAddress1")
                .City = FARReceipt.GetPropertyValue("CCCity")
                .State = FARReceipt.GetPropertyValue("CCState")
                .PostalCode = FARReceipt.GetPropertyValue("CCPostalCode")
                ' Dashes are removed from the postal code, as for card records.
                If Not String.IsNullOrEmpty(.PostalCode) Then
                    .PostalCode = .PostalCode.Replace("-", String.Empty)
                End If
                .CountryCode = FARReceipt.GetPropertyValue("CCCountryCode")
                .Batch = FARReceipt.GetPropertyValue("Batch")
                .ReceiptNumber = FARReceipt.GetPropertyValue("ReceiptNumber")
                .RequesterIpAddress = FARReceipt.GetPropertyValue("IPAddress")
                .CurrencyCode = FARReceipt.GetPropertyValue("CurrencyCode")
                .ReqTypeCode = GetRequestTypeString(Enumerations.CreditCardInfo.RequestType.Sale)
                .ReqStatusCode = "NEW-REQUEST"
                .ReqTimestamp = [Global].App.ServerDateTime
                .LogMessage = "New Request Submitted."
                .ApprovedFlag = False
                .ActualAmount = FARReceipt.GetPropertyValue("ActualDepositAmount")
                .BaseAmount = FARReceipt.GetPropertyValue("BaseDepositAmount")
                .PaymentHandler = PaymentHandler
                .MerchantId = MerchantId
                .BankRoutingNumber = FARReceipt.GetPropertyValue("BankRoutingNumber")
                .BankAccountNumber = FARReceipt.GetPropertyValue("BankAccountNumber")
                .CheckNumber = FARReceipt.GetPropertyValue("CheckReference")
                .CheckTypeCode = FARReceipt.GetPropertyValue("CheckTypeCode")
                .DriversLicenseNumber = FARReceipt.GetPropertyValue("DriversLicenseNumber")
                .DriversLicenseStateCode = FARReceipt.GetPropertyValue("DriversLicenseStateCode")

                If Not String.IsNullOrEmpty(CType(FARReceipt.GetPropertyValue("FederalTaxId"), String)) Then
                    ' Every character other than digits and dots is dropped, so 12-3456789 becomes
                    ' 123456789. Nine digits keep the last four behind five asterisks, giving
                    ' *****6789.
                    TaxId = String.Join(String.Empty, Regex.Split(CType(FARReceipt.GetPropertyValue("FederalTaxId"), String), "[^\d.]"))
                    ' Four characters or fewer are stored as they are.
                    If TaxId.Length > 4 Then
                        TaxId = "************".Substring(0, TaxId.Length - 4) + TaxId.Substring(TaxId.Length - 4, 4)
                    End If
                End If
                .FederalTaxId = TaxId
                .BirthDate = FARReceipt.GetPropertyValue("BirthDate")
                .Application = Application
                ' The prefix switch is read from the VERISIGN interface parameters whatever the
                ' handler. Unless it is N in any letter case, check 1001 and account 555 are
                ' stored as account 1001555, and SetECheckRequestProperties sends that value.
                Dim DBBankAccPrefix As String = CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("VERISIGN", "PREFIX_CHECK_NUMBER_TO_BANK_ACCOUNT_NUMBER", Nothing)
                If String.IsNullOrEmpty(DBBankAccPrefix) OrElse Not DBBankAccPrefix.ToUpper() = "N" Then
                    .BankAccountNumber = String.Concat(.CheckNumber, .BankAccountNumber)
                End If
            End With
        End Sub
#End Region

        ''' <summary>
        ''' Copies a saved record onto any handler request object by late binding, so the same code
        ''' serves authorization, reference, profile, verification, manual authorization and refund
        ''' requests.
        ''' </summary>
        Private Sub SetCreditCardRequestProperties(ByRef request As Object, ByVal creditCardReqAnswer As BusinessObject, _
                         ByVal Application As String, ByVal CreditCardNumber As String, _
                         ByVal Cvv2Number As String)
            With creditCardReqAnswer
                ' A digits-only card number is encrypted with Encryption.Encrypt before it is
                ' placed on the request; a masked, empty or non-numeric value is not sent.
                If Not String.IsNullOrEmpty(CreditCardNumber) AndAlso System.Text.RegularExpressions.Regex.Match(CreditCardNumber, "^[0-9]*$").Success Then
                    request.CreditCardNumber = Encryption.Encrypt(CreditCardNumber, Enumerations.Cryptography.EncyryptionAlgorithms.RijndaelManaged)
                Else
                    request.CreditCardNumber = String.Empty
                    ' For CREDIT records without a card number, the refund is matched by
                    ' OriginalAuthReference as the capture reference. This is the path that
                    ' PerformSecondaryTransaction refunds take.
                    If .GetPropertyValue("ReqTypeCode") = "CREDIT" Then
                        request.CaptureReference = .GetPropertyValue("OriginalAuthReference")
                    End If
                End If
                ' Expiry goes out as a two-digit month and a four-digit year; a MinValue date
                ' sends two empty strings.
                request.CreditCardExpMonth = ExpirationMonth(.GetPropertyValue("CCExpirationDate"))
                request.CreditCardExpYear = ExpirationYear(.GetPropertyValue("CCExpirationDate"))

                ' The CVV is encrypted the same way, and is empty when not given, as refunds pass
                ' it.
                If Not String.IsNullOrEmpty(Cvv2Number) Then
                    request.CreditCardCVV = Encryption.Encrypt(Cvv2Number, Enumerations.Cryptography.EncyryptionAlgorithms.RijndaelManaged)
                Else
                    request.CreditCardCVV = String.Empty
                End If
                request.CreditCardTransactionCurrency = .GetPropertyValue("CurrencyCode")

                request.CreditCardTransactionAmount = .GetPropertyValue("ActualAmount")
                request.CustomerFirstName = .GetPropertyValue("FirstName")
                request.CustomerLastName = .GetPropertyValue("LastName")
                request.CustomerStreetAddressLine1 = .GetPropertyValue("Address1")
                request.CustomerStreetAddressLine2 = String.Empty
                request.CustomerCity = .GetPropertyValue("City")
                request.CustomerState = .GetPropertyValue("State")
                request.CustomerPostalCode = .GetPropertyValue("PostalCode")

                ' VANTIV gets two-letter country codes and a suffixed order reference. Receipt
                ' 1234 gives 1234PS for PRE-SALE and 1234PA for PRE-AUTH, refunds send the voucher
                ' number, and other types send the plain receipt number.
                If (.GetPropertyValue("PaymentHandler") = "VANTIV") Then
                    request.CustomerCountry = ISO2CountryCode(creditCardReqAnswer.Container.BusinessContext, CType(.GetPropertyValue("CountryCode"), String))
                    If .GetPropertyValue("ReqTypeCode") = "CREDIT" Then
                        request.TimssOrderNoReference = .GetPropertyValue("VoucherNumber")
                    Else
                        If .GetPropertyValue("ReqTypeCode") = "PRE-SALE" Then
                            request.TimssOrderNoReference = String.Concat(.GetPropertyValue("ReceiptNumber"), "PS")
                        Else
                            If .GetPropertyValue("ReqTypeCode") = "PRE-AUTH" Then
                                request.TimssOrderNoReference = String.Concat(.GetPropertyValue("ReceiptNumber"), "PA")
                            Else
                                request.TimssOrderNoReference = .GetPropertyValue("ReceiptNumber")
                            End If
                        End If
                    End If
                Else
                    request.CustomerCountry = .GetPropertyValue("CountryCode")
                    request.TimssOrderNoReference = .GetPropertyValue("ReceiptNumber")   'This is possibly being used as the order number for the transaction
                End If

                request.CustomerEMail = .GetPropertyValue("EmailAddress")
                request.CustomerPhone = .GetPropertyValue("HomePhone")
                request.CustomerIPAddress = .GetPropertyValue("CustomerIpAddress")
                ' The record id identifies the request to the handler; each caller here saves the
                ' record before building the request.
                request.TimssReferenceCode = .GetPropertyValue("CreditCardReqAnswerId")
                request.TimssCustomerIDReference = .GetPropertyValue("MasterCustomerId")
                request.PaymentHandler = .GetPropertyValue("PaymentHandler")
                request.MerchantID = .GetPropertyValue("MerchantId")
                ' The logon is resolved through MerchantLogon, with the same fallback order as
                ' Inquire.
                request.MerchantLogon = MerchantLogon(.GetPropertyValue("PaymentHandler"), .GetPropertyValue("MerchantId"))
            End With
        End Sub

#Region "SetECheckRequestProperties"

        ''' <summary>
        ''' Copies an eCheck record onto the eCheck request. The record's single Name goes out as
        ''' the customer last name, and the country is converted to two letters.
        ''' </summary>
        Private Sub SetECheckRequestProperties(ByVal eCheckRequest As Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.eCheckAuthorization, ByVal eCheckReqAns As BusinessObject, ByVal FederalTaxId As String)
            With eCheckReqAns

                eCheckRequest.PaymentHandler = .GetPropertyValue("PaymentHandler")
                eCheckRequest.MerchantID = .GetPropertyValue("MerchantId")
                eCheckRequest.MerchantLogon = MerchantLogon(.GetPropertyValue("PaymentHandler"), .GetPropertyValue("MerchantId"))

                eCheckRequest.TimssOrderNoReference = .GetPropertyValue("ReceiptNumber")
                eCheckRequest.TransactionAmount = .GetPropertyValue("ActualAmount")
                eCheckRequest.CustomerLastName = .GetPropertyValue("Name")
                eCheckRequest.CustomerPhone = .GetPropertyValue("PhoneNumber")
                eCheckRequest.CustomerEMail = .GetPropertyValue("EmailAddress")
                eCheckRequest.CustomerStreetAddressLine1 = .GetPropertyValue("Address1")
                eCheckRequest.CustomerStreetAddressLine2 = String.Empty
                eCheckRequest.CustomerCity = .GetPropertyValue("City")
                eCheckRequest.CustomerState = .GetPropertyValue("State")
                eCheckRequest.CustomerPostalCode = .GetPropertyValue("PostalCode")
                eCheckRequest.CustomerCountry = ISO2CountryCode(eCheckReqAns.Container.BusinessContext, CType(.GetPropertyValue("CountryCode"), String))
                eCheckRequest.CustomerIPAddress = .GetPropertyValue("RequesterIpAddress")
                eCheckRequest.TimssReferenceCode = .GetPropertyValue("EcheckReqAnswerId")
                eCheckRequest.TimssCustomerIDReference = .GetPropertyValue("MasterCustomerId")
                eCheckRequest.RoutingNumber = .GetPropertyValue("BankRoutingNumber")
                eCheckRequest.AccountNumber = .GetPropertyValue("BankAccountNumber")
                eCheckRequest.CheckNumber = .GetPropertyValue("CheckNumber")
                eCheckRequest.CheckType = .GetPropertyValue("CheckTypeCode")
                eCheckRequest.DriverLicenseNumber = .GetPropertyValue("DriversLicenseNumber")
                eCheckRequest.DriverLicenseStateCode = .GetPropertyValue("DriversLicenseStateCode")
                ' The SSN comes from the unmasked tax id argument with every character other than
                ' digits and dots removed.
                If Not String.IsNullOrEmpty(FederalTaxId) Then
                    eCheckRequest.SSN = String.Join(String.Empty, System.Text.RegularExpressions.Regex.Split(FederalTaxId, "[^\d.]"))
                End If
                eCheckRequest.BirthDate = .GetPropertyValue("BirthDate")
            End With

        End Sub
#End Region

        ''' <summary>
        ''' Writes the handler's answer into a request record. It always marks the record COMPLETE
        ''' and stamps the status date. It then copies the response fields, or, when there is no
        ''' response, stores status as the reject reason.
        ''' </summary>
        Private Sub UpdateCCPRequestAnswer(ByVal response As Response, ByRef creditCardReqAnswer As BusinessObject, ByVal status As String)
            Dim req_type_code As String
            Dim payment_handler As String
            With creditCardReqAnswer
                req_type_code = .GetPropertyValue("ReqTypeCode")
                payment_handler = .GetPropertyValue("PaymentHandler")

                .SetPropertyValue(.Schema("ReqStatusCode"), "COMPLETE", Enumerations.ValuePropogationFlags.Copy)
                .SetPropertyValue(.Schema("ReqStatusDate"), [Global].App.ServerDateTime, Enumerations.ValuePropogationFlags.Copy)

                If Not response Is Nothing Then
                    ' Handler extras are applied first because they may rewrite ResponseMessage,
                    ' which the log text and reject reason below use.
                    AddAdditionalResponse(response, creditCardReqAnswer, payment_handler, req_type_code)
                    Dim paramValues As Hashtable = CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(payment_handler, Nothing)
                    ' A missing PAYMENT HANDLER SERVER parameter gives Nothing and is treated like
                    ' TEST.
                    Dim currentServer As String = CStr(paramValues("PAYMENT HANDLER SERVER"))
                    Dim DetailMessage As String

                    ' The log extends the record's existing text, for example New Request
                    ' Submitted. Received response from, then the handler, TEST Server.
                    ' Transaction Response Message :, then the message or, when it is empty, the
                    ' authorization log.
                    DetailMessage = String.Concat(.GetPropertyValue("LogMessage"), " Received response from ", payment_handler)

                    'If app config is set to TEST mode then change the message
                    If String.IsNullOrEmpty(currentServer) OrElse (currentServer = "TEST") Then
                        DetailMessage &= " TEST Server. " & "Transaction Response Message : "
                    Else
                        DetailMessage &= ". " & "Transaction Response Message : "
                    End If

                    If Not String.IsNullOrEmpty(response.ResponseMessage) Then
                        DetailMessage &= response.ResponseMessage
                    ElseIf Not String.IsNullOrEmpty(response.AuthorizationLog) Then
                        DetailMessage &= response.AuthorizationLog
                    End If


                    .SetPropertyValue(.Schema("LogMessage"), DetailMessage, Enumerations.ValuePropogationFlags.Copy)
                    .SetPropertyValue(.Schema("RequestToken"), response.RequestToken, Enumerations.ValuePropogationFlags.Copy)
                    .SetPropertyValue(.Schema("ResponseCode"), response.ResponseCode, Enumerations.ValuePropogationFlags.Copy)

                    .SetPropertyValue(.Schema("ResponseMessage"), response.ResponseMessage, Enumerations.ValuePropogationFlags.Copy)

                    .SetPropertyValue(.Schema("ProcessorResponseCode"), response.ProcessorResponseCode, Enumerations.ValuePropogationFlags.Copy)
                    ' When there is no processor message but a reconciliation id exists, the id is
                    ' stored in its place with a label.
                    If String.IsNullOrEmpty(response.ProcessorResponseMessage) AndAlso Not String.IsNullOrEmpty(response.ProcessorReconciliationID) Then
                        .SetPropertyValue(.Schema("ProcessorResponseMessage"), "Reconciliation Id: " & response.ProcessorReconciliationID, Enumerations.ValuePropogationFlags.Copy)
                    Else
                        .SetPropertyValue(.Schema("ProcessorResponseMessage"), response.ProcessorResponseMessage, Enumerations.ValuePropogationFlags.Copy)
                    End If

                    ' Only a case-sensitive SUCCESS sets ApprovedFlag. Otherwise the response code
                    ' and message become ErrorCode and RejectReason, and ApprovedFlag keeps the
                    ' value the record was filled with.
                    If Not String.IsNullOrEmpty(response.TransactionStatus) AndAlso _
                        response.TransactionStatus = "SUCCESS" Then
                        .SetPropertyValue(.Schema("ApprovedFlag"), "Y", Enumerations.ValuePropogationFlags.Copy)
                    Else
                        .SetPropertyValue(.Schema("ErrorCode"), response.ResponseCode, Enumerations.ValuePropogationFlags.Copy)
                        .SetPropertyValue(.Schema("RejectReason"), response.ResponseMessage, Enumerations.ValuePropogationFlags.Copy)
                    End If

                    ' AuthReference and CCAuthorization are overwritten even when the response
                    ' values are empty.
                    .SetPropertyValue(.Schema("AuthReference"), response.TransactionReference, Enumerations.ValuePropogationFlags.Copy)

                    .SetPropertyValue(.Schema("CCAuthorization"), response.AuthorizationCode, Enumerations.ValuePropogationFlags.Copy)

                    ' The handler's authorization time is used when present; otherwise the server
                    ' time.
                    If response.AuthorizationTime > DateTime.MinValue Then
                        .SetPropertyValue(.Schema("AnswerTimestamp"), response.AuthorizationTime, Enumerations.ValuePropogationFlags.Copy)
                    Else
                        .SetPropertyValue(.Schema("AnswerTimestamp"), [Global].App.ServerDateTime, Enumerations.ValuePropogationFlags.Copy)
                    End If

                    .SetPropertyValue(.Schema("AVSResult"), response.AVSResponseCode, Enumerations.ValuePropogationFlags.Copy)
                    .SetPropertyValue(.Schema("CvvResult"), response.CVVResponseCode, Enumerations.ValuePropogationFlags.Copy)
                    .SetPropertyValue(.Schema("ZipResult"), response.ZIPResponseCode, Enumerations.ValuePropogationFlags.Copy)
                Else
                    .SetPropertyValue(.Schema("RejectReason"), status, Enumerations.ValuePropogationFlags.Copy)
                    .SetPropertyValue(.Schema("AnswerTimestamp"), [Global].App.ServerDateTime, Enumerations.ValuePropogationFlags.Copy)
                End If

                ' Pre-auths get an expiry of the server time plus AuthorizationHoldPeriod days,
                ' eight when the parameter is missing.
                If req_type_code = "PRE-AUTH" Then
                    .SetPropertyValue(.Schema("DeferredCCAuthExpDate"), [Global].App.ServerDateTime.AddDays(AuthorizationHoldPeriod(CType(.GetPropertyValue("PaymentHandler"), String), CType(.GetPropertyValue("MerchantId"), String))), Enumerations.ValuePropogationFlags.Copy)
                    'Set the customer credit card profile id - if it is the first time credit card transaction and profile is pending creation
                    If CacheStore.Proxy.CachedApplicationParameter.GetParameterValue(Of Boolean)("CCP", "ALLOW_MULTIPLE_CREDIT_CARD_PROFILES") Then
                        ' With ALLOW_MULTIPLE_CREDIT_CARD_PROFILES on, each pre-auth takes a new
                        ' profile number from NextNumber, whether or not it was approved.
                        .SetPropertyValue(.Schema("CustomerCreditCardProfileId"), [Global].NextNumber(creditCardReqAnswer.BusinessContext, "CUS_CREDIT_CARD_PROFILE", "CUS_CREDIT_CARD_PROFILE_ID"), Enumerations.ValuePropogationFlags.Copy)
                    End If
                ElseIf req_type_code = "NEW-CUSTOMER-PROFILE" AndAlso CBool(.GetPropertyValue("ApprovedFlag")) AndAlso .GetPropertyValue("CustomerCreditCardProfileId") = 0 Then
                    .SetPropertyValue(.Schema("CustomerCreditCardProfileId"), [Global].NextNumber(creditCardReqAnswer.BusinessContext, "CUS_CREDIT_CARD_PROFILE", "CUS_CREDIT_CARD_PROFILE_ID"), Enumerations.ValuePropogationFlags.Copy)
                End If

            End With
        End Sub

        ''' <summary>
        ''' Copies extras that exist only for VANTIV responses onto the record; for other handlers
        ''' the record is left unchanged.
        ''' </summary>
        Private Sub AddAdditionalResponse(response As Response, ByRef creditCardReqAnswer As BusinessObject, PaymentHandler As String, ReqTypeCode As String)
            If (PaymentHandler = "VANTIV") Then
                With creditCardReqAnswer
                    If Not String.IsNullOrEmpty(response.GetAdditionalResponse("AFFLUENCE")) Then
                        .SetPropertyValue(.Schema("AffluenceIndicator"), response.GetAdditionalResponse("AFFLUENCE"), Enumerations.ValuePropogationFlags.Copy)
                    End If

                    If Not String.IsNullOrEmpty(response.GetAdditionalResponse("PREPAID")) Then
                        .SetPropertyValue(.Schema("PrepaidCardFlag"), response.GetAdditionalResponse("PREPAID"), Enumerations.ValuePropogationFlags.Copy)
                    End If

                    If Not String.IsNullOrEmpty(response.GetAdditionalResponse("ISSUER_COUNTRY")) Then
                        .SetPropertyValue(.Schema("SourceCountry"), response.GetAdditionalResponse("ISSUER_COUNTRY"), Enumerations.ValuePropogationFlags.Copy)
                        ' The <country> marker in the response message is replaced with the issuer
                        ' country's description from GetCountryDescription.
                        If Not String.IsNullOrEmpty(response.ResponseMessage) AndAlso response.ResponseMessage.Contains("<country>") Then
                            response.ResponseMessage = response.ResponseMessage.Replace("<country>", GetCountryDescription(creditCardReqAnswer.Container.BusinessContext, response.GetAdditionalResponse("ISSUER_COUNTRY")))
                        End If
                    End If

                    If Not String.IsNullOrEmpty(response.GetAdditionalResponse("CARDHOLDER_TYPE")) Then
                        .SetPropertyValue(.Schema("CardHolderType"), response.GetAdditionalResponse("CARDHOLDER_TYPE"), Enumerations.ValuePropogationFlags.Copy)
                    End If
                    ' A NEW_TOKEN means the handler issued a new token. Its card type and token
                    ' are stored, and so are a new card number and expiry when they are present.
                    If Not String.IsNullOrEmpty(response.GetAdditionalResponse("NEW_TOKEN")) Then
                        Dim CCNumber As String = .GetPropertyValue("CCAcctNumber")
                        Dim NewToken As String = response.GetAdditionalResponse("NEW_TOKEN")
                        Dim NewCardNumber As String = response.GetAdditionalResponse("NEW_CARD_NUMBER") ' Set only if a vantiv account updater new number is passed
                        Dim NewCardExpirationDate As String = response.GetAdditionalResponse("NEW_EXPIRATION_DATE") ' Set only if a vantiv account updater new number is passed

                        .SetPropertyValue(.Schema("NewCardType"), response.GetAdditionalResponse("NEW_CARD_TYPE"), Enumerations.ValuePropogationFlags.Copy)
                        .SetPropertyValue(.Schema("NewRequestToken"), NewToken, Enumerations.ValuePropogationFlags.Copy)

                        If (NewCardNumber.Length > 0) Then
                            ' The new number is rebuilt from the response's leading digits, the
                            ' stored number's middle and the token's last four. A six-character
                            ' prefix over a 16-character stored number keeps stored characters 7
                            ' to 12 and ends with the token's last four, so the result is again 16
                            ' characters.
                            NewCardNumber = NewCardNumber & CCNumber.Substring(NewCardNumber.Length, CCNumber.Length - NewCardNumber.Length - 4) & NewToken.Substring(NewToken.Length - 4, 4)
                            .SetPropertyValue(.Schema("NewCCAcctNumber"), NewCardNumber, Enumerations.ValuePropogationFlags.Copy)
                        End If
                        Dim CCDate As Integer
                        ' The new expiry comes as four digits, month first and then year.
                        If (NewCardExpirationDate.Length = 4 AndAlso Integer.TryParse(NewCardExpirationDate, CCDate)) Then
                            ' The century comes from the server year. For 0931 the year is those
                            ' two digits followed by 31 and the month is 09, and the next two
                            ' lines move the date to the last day of that month.
                            Dim Exp_date As New Date(CInt([Global].ServerDateTime.Year.ToString().Substring(0, 2) & NewCardExpirationDate.Substring(2, 2)), CInt(NewCardExpirationDate.Substring(0, 2)), 1)
                            Exp_date = Exp_date.AddMonths(1)
                            Exp_date = Exp_date.AddDays(-1)
                            .SetPropertyValue(.Schema("NewCCExpirationDate"), Exp_date, Enumerations.ValuePropogationFlags.Copy)
                        End If
                        ' New profiles reuse an existing profile that matches the rebuilt card
                        ' number. When no new card number came, an empty reference is searched.
                        If (ReqTypeCode = "NEW-CUSTOMER-PROFILE") Then
                            Dim profId As Long = GetCustomerCreditcardProfileIdIfExists(creditCardReqAnswer.Container.BusinessContext, .GetPropertyValue("MasterCustomerId"), .GetPropertyValue("SubCustomerId"), .GetPropertyValue("PaymentHandler"), .GetPropertyValue("MerchantId"), NewCardNumber)
                            If (profId > 0) Then
                                .SetPropertyValue(.Schema("CustomerCreditCardProfileId"), profId, Enumerations.ValuePropogationFlags.Copy)
                            End If
                        End If
                    End If
                End With

            End If
        End Sub

        ''' <summary>
        ''' Finds a profile for the customer, handler and card reference, and returns its id or 0.
        ''' The merchant filter uses the handler's MERCHANT ID parameter rather than the merchant id
        ''' argument.
        ''' </summary>
        Private Function GetCustomerCreditcardProfileIdIfExists(BizContext As BusinessContext, MasterCustomerId As String, SubCustomerId As Integer, PaymentHandler As String, MerchantId As String, CCReference As String) As Long
            Dim CustomerCreditCardProfileBC As BusinessObjectCollection = [Global].GetCollection(BizContext, Enumerations.NamespaceEnum.CustomerInfo, "CustomerCreditCardProfiles")
            CustomerCreditCardProfileBC.Filter.Add("MasterCustomerId", MasterCustomerId)
            CustomerCreditCardProfileBC.Filter.Add("SubCustomerId", CStr(SubCustomerId))
            CustomerCreditCardProfileBC.Filter.Add("PaymentHandler", PaymentHandler)
            CustomerCreditCardProfileBC.Filter.Add("MerchantId", CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValue(PaymentHandler, MerchantId, "MERCHANT ID", Nothing))
            CustomerCreditCardProfileBC.Filter.Add("CCReference", CCReference)
            CustomerCreditCardProfileBC.Fill()
            If (CustomerCreditCardProfileBC.Count > 0) Then
                Return CObj(CustomerCreditCardProfileBC(0)).CustomerCreditCardProfileId
            End If
            Return 0
        End Function

#Region "UpdateEcheckRequestAnswer"
        ''' <summary>
        ''' The eCheck counterpart of UpdateCCPRequestAnswer, with different rules. No status date
        ''' is set, the SUCCESS and TEST checks ignore letter case, and response fields are written
        ''' only when they are not Nothing.
        ''' </summary>
        Private Sub UpdateEcheckRequestAnswer(ByVal response As Response, ByRef eCheckReqAnswer As BusinessObject, ByVal status As String)
            With eCheckReqAnswer
                .SetPropertyValue(.Schema("ReqStatusCode"), "COMPLETE", Enumerations.ValuePropogationFlags.Copy)
                If Not response Is Nothing Then
                    Dim paramValues As Hashtable = CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValues(CType(.GetPropertyValue("PaymentHandler"), String), Nothing)
                    Dim currentServer As String = CType(paramValues("PAYMENT HANDLER SERVER"), String)
                    Dim DetailMessage As String

                    DetailMessage = String.Concat(.GetPropertyValue("LogMessage"), " Received response from ", .GetPropertyValue("PaymentHandler"))

                    'If app config is set to TEST mode then change the message
                    If (currentServer Is Nothing) OrElse (String.Compare(currentServer, "TEST", True) = 0) Then
                        DetailMessage &= " TEST Server. " & "Transaction Response Code : "
                    Else
                        DetailMessage &= ". " & "Transaction Response Code : "
                    End If

                    If (Not response.ResponseCode Is Nothing) Then
                        DetailMessage &= response.ResponseCode
                    End If

                    ' The authorization log is appended right after the response code.
                    .SetPropertyValue(.Schema("LogMessage"), DetailMessage & response.AuthorizationLog, Enumerations.ValuePropogationFlags.Copy)

                    If (Not response.TransactionStatus Is Nothing) AndAlso (String.Compare(response.TransactionStatus, "SUCCESS", True) = 0) Then
                        .SetPropertyValue(.Schema("ApprovedFlag"), "Y", Enumerations.ValuePropogationFlags.Copy)
                    Else
                        If (Not response.ResponseCode Is Nothing) Then
                            .SetPropertyValue(.Schema("ErrorCode"), response.ResponseCode, Enumerations.ValuePropogationFlags.Copy)
                        End If
                        If (Not response.TransactionReference Is Nothing) Then
                            .SetPropertyValue(.Schema("RejectReason"), response.ResponseMessage, Enumerations.ValuePropogationFlags.Copy)
                        End If
                    End If
                    If (Not response.TransactionReference Is Nothing) Then
                        .SetPropertyValue(.Schema("AuthReference"), response.TransactionReference, Enumerations.ValuePropogationFlags.Copy)
                    End If
                    If (Not response.AuthorizationCode Is Nothing) Then
                        ' This record stores the authorization code in its ResponseCode column.
                        .SetPropertyValue(.Schema("ResponseCode"), response.AuthorizationCode, Enumerations.ValuePropogationFlags.Copy)
                    End If
                    If (Not response.ResponseMessage Is Nothing) Then
                        .SetPropertyValue(.Schema("ResponseMessage"), response.ResponseMessage, Enumerations.ValuePropogationFlags.Copy)
                    End If

                    ' Without a response time, the answer timestamp is left unchanged.
                    If response.AuthorizationTime > DateTime.MinValue Then
                        .SetPropertyValue(.Schema("AnswerTimestamp"), response.AuthorizationTime, Enumerations.ValuePropogationFlags.Copy)
                    End If

                Else
                    .SetPropertyValue(.Schema("RejectReason"), status, Enumerations.ValuePropogationFlags.Copy)
                    .SetPropertyValue(.Schema("AnswerTimestamp"), [Global].App.ServerDateTime, Enumerations.ValuePropogationFlags.Copy)

                End If
            End With
        End Sub
#End Region

#Region "Private ProcessPreSale"

        ''' <summary>
        ''' Builds and sends the authorization for PreAuth and PreSale requests. It returns the
        ''' handler response and puts the status text in Message.
        ''' </summary>
        Private Function ProcessPreSale(ByVal CreditCardReqAnswer As BusinessObject, _
                                       ByVal FARReceipt As BusinessObject, ByVal PaymentHandler As String, _
                                        ByVal MerchantId As String, ByVal Application As String, ByVal CustomerProfile As String, ByVal CreditCardType As String, _
                                       ByRef Message As String) As Response
            Dim authorizationResponse As Response = Nothing
            Dim authorization As Object
            'Without a customer profile this is a plain authorization; with a customer profile
            'a reference transaction is used instead

            If String.IsNullOrEmpty(CustomerProfile) Then
                authorization = New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.Authorization()
                ' VANTIV authorizations carry the card type and the record's billing descriptors;
                ' the phone, URL and city parts are sent only together with a main description.
                If CreditCardReqAnswer.GetPropertyValue("PaymentHandler") = "VANTIV" Then
                    authorization.CardType = CreditCardType
                    If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCBillingDescription"), String)) Then
                        authorization.AddToExtendData("BILLING_DESCRIPTION", CType(CreditCardReqAnswer.GetPropertyValue("CCBillingDescription"), String))
                        If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCPhoneBillingDescription"), String)) Then
                            authorization.AddToExtendData("BILLING_DESCRIPTION_PHONE", CType(CreditCardReqAnswer.GetPropertyValue("CCPhoneBillingDescription"), String))
                        End If
                        If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCURLBillingDescription"), String)) Then
                            authorization.AddToExtendData("BILLING_DESCRIPTION_URL", CType(CreditCardReqAnswer.GetPropertyValue("CCURLBillingDescription"), String))
                        End If
                        If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCCityBillingDescription"), String)) Then
                            authorization.AddToExtendData("BILLING_DESCRIPTION_CITY", CType(CreditCardReqAnswer.GetPropertyValue("CCCityBillingDescription"), String))
                        End If
                    End If
                End If

                ' A PayPal transaction id on the record marks the request as PayPal and passes its
                ' token and payor id.
                If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("PaypalTransactionId"), String)) Then
                    authorization.IsPaypalSelected = True
                    authorization.PaypalToken = CreditCardReqAnswer.GetPropertyValue("PaypalToken")
                    authorization.PaypalPayorId = CreditCardReqAnswer.GetPropertyValue("PaypalPayorId")
                    authorization.PaypalTransactionId = CreditCardReqAnswer.GetPropertyValue("PaypalTransactionId")
                End If
            Else
                ' With a profile, the handler charges the stored profile; the card data set below
                ' is still copied onto the request.
                authorization = New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.ReferenceTransaction()
                authorization.ProfileID = CustomerProfile
            End If
            SetCreditCardRequestProperties(authorization, CreditCardReqAnswer, Application, CType(FARReceipt.GetPropertyValue("CCReferenceDecrypted"), String), CType(FARReceipt.GetPropertyValue("Cvv2Number"), String))
            If CreditCardReqAnswer.GetPropertyValue("PaymentHandler") = "VANTIV" Then
                'Vantiv LEVEL II specific method
                SetLevel2InfoToRequest(authorization, CreateNewLevel2Info(FARReceipt, CreditCardReqAnswer, False))
                'Vantiv POS specific method
                SetPOSInfo(authorization, FARReceipt)
            End If
            SetCustomBillingDescriptionToRequest(authorization, CreditCardReqAnswer)
            If CreditCardReqAnswer.GetPropertyValue("PaymentHandler") = "JETPAY" Then
                ' JETPAY tokenizes every PRE-AUTH, and a sale only when TOKENIZESALE is Y for the
                ' merchant.
                authorization.TokenizeSale = (CreditCardReqAnswer.GetPropertyValue("ReqTypeCode") = "PRE-AUTH") _
                                            OrElse CacheStore.Proxy.CachedApplicationInterfaceParameterDetail.GetParameterValue("JETPAY", CType(CreditCardReqAnswer.GetPropertyValue("MerchantId"), String), "TOKENIZESALE", Nothing) = "Y"
            End If
            ' The returned text goes to the caller's Message, and the response comes back by
            ' reference.
            Message = authorization.Process(FARReceipt.BusinessContext, authorizationResponse)

            Return authorizationResponse
        End Function

#End Region

#Region "SetPOSInfo"
        ''' <summary>
        ''' Adds POS data from a receipt or voucher to a request. Nothing is sent unless track data
        ''' exists, and each further POS field is added only when it is non-empty.
        ''' </summary>
        Private Sub SetPOSInfo(ByVal authorization As Object, ByVal BO As BusinessObject)
            Dim info As String
            info = BO.GetPropertyValue("POSTrackData")
            If Not String.IsNullOrEmpty(info) Then
                authorization.AddToExtendData("POS_TRACK_DATA", info)
                info = CType(BO.GetPropertyValue("POSCapability"), String)
                If Not String.IsNullOrEmpty(info) Then
                    authorization.AddToExtendData("POS_CAPABILITY", info)
                End If
                info = CType(BO.GetPropertyValue("POSEntryMode"), String)
                If Not String.IsNullOrEmpty(info) Then
                    authorization.AddToExtendData("POS_ENTRY_MODE", info)
                End If
                info = CType(BO.GetPropertyValue("POSCardholderID"), String)
                If Not String.IsNullOrEmpty(info) Then
                    authorization.AddToExtendData("POS_CARDHOLDER_ID", info)
                End If
                info = CType(BO.GetPropertyValue("POSTerminalID"), String)
                If Not String.IsNullOrEmpty(info) Then
                    authorization.AddToExtendData("POS_TERMINAL_ID", info)
                End If
                info = CType(BO.GetPropertyValue("POSIsKiosk"), String)
                If Not String.IsNullOrEmpty(info) Then
                    authorization.AddToExtendData("POS_IS_KIOSK", info)
                End If
            End If
        End Sub
#End Region

#Region "Private ProcessManualAuth"

        ''' <summary>
        ''' Sends a manual authorization that carries the receipt's manual authorization code both
        ''' as its reference and as its verbal code.
        ''' </summary>
        Private Function ProcessManualAuth(ByVal CreditCardReqAnswer As BusinessObject, _
                                       ByVal FARReceipt As BusinessObject, ByVal PaymentHandler As String, _
                                        ByVal MerchantId As String, ByVal Application As String, _
                                       ByRef Message As String, ByVal authCode As String) As Response
            Dim manualAuthorizationResponse As Response = Nothing
            Dim manualAuthorization As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.ManualAuthorization

            SetCreditCardRequestProperties(CType(manualAuthorization, Object), CreditCardReqAnswer, Application, CType(FARReceipt.GetPropertyValue("CCReferenceDecrypted"), String), CType(FARReceipt.GetPropertyValue("Cvv2Number"), String))
            manualAuthorization.AuthReference = CType(FARReceipt.GetPropertyValue("CCManualAuthorizationCode"), String)
            manualAuthorization.VerbalAuthorizationCode = CType(FARReceipt.GetPropertyValue("CCManualAuthorizationCode"), String)
            Message = manualAuthorization.Process(FARReceipt.BusinessContext, manualAuthorizationResponse)
            Return manualAuthorizationResponse
        End Function

#End Region

#Region "Private CreateCustomerProfileFromReceipt"

        ''' <summary>
        ''' Sends a profile request for the receipt's card. The Message argument holds the card
        ''' type, which comes from Authorize's incoming Message, and AuhtReference is sent as the
        ''' original transaction reference.
        ''' </summary>
        Private Function CreateCustomerProfileFromReceipt(ByVal CreditCardReqAnswer As BusinessObject, _
                                       ByVal FARReceipt As BusinessObject, ByVal PaymentHandler As String, _
                                        ByVal MerchantId As String, ByVal Application As String, ByRef AuhtReference As String, ByVal Message As String) As Response

            Dim customerProfileBRMAdapterResponse As Response = Nothing
            Dim customerProfileRequest As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.CustomerProfile


            SetCreditCardRequestProperties(CType(customerProfileRequest, Object), CreditCardReqAnswer, Application, CType(FARReceipt.GetPropertyValue("CCReferenceDecrypted"), String), CType(FARReceipt.GetPropertyValue("Cvv2Number"), String))
            customerProfileRequest.CardType = Message

            customerProfileRequest.OriginalTransactionReference = AuhtReference
            Message = String.Empty

            Message = customerProfileRequest.Process(FARReceipt.BusinessContext, customerProfileBRMAdapterResponse)
            Return customerProfileBRMAdapterResponse
        End Function

#End Region

#Region "Private AccountVerificationFromReceipt"

        ''' <summary>
        ''' Sends an account verification for the receipt's card, adding POS data for VANTIV.
        ''' Message is overwritten with the handler's status text.
        ''' </summary>
        Private Function AccountVerificationFromReceipt(ByVal CreditCardReqAnswer As BusinessObject, _
                                       ByVal FARReceipt As BusinessObject, ByVal PaymentHandler As String, _
                                        ByVal MerchantId As String, ByVal Application As String, ByRef AuhtReference As String, ByVal Message As String) As Response

            Dim customerProfileBRMAdapterResponse As Response = Nothing
            Dim accountVerificationRequest As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.AccountVerification


            SetCreditCardRequestProperties(CType(accountVerificationRequest, Object), CreditCardReqAnswer, Application, CType(FARReceipt.GetPropertyValue("CCReferenceDecrypted"), String), CType(FARReceipt.GetPropertyValue("Cvv2Number"), String))
            accountVerificationRequest.OriginalTransactionReference = AuhtReference
            Message = String.Empty
            If (CreditCardReqAnswer.GetPropertyValue("PaymentHandler") = "VANTIV") Then
                SetPOSInfo(accountVerificationRequest, FARReceipt)
            End If
            Message = accountVerificationRequest.Process(FARReceipt.BusinessContext, customerProfileBRMAdapterResponse)
            Return customerProfileBRMAdapterResponse
        End Function

#End Region

#Region "Private ProcessCredit"

        ''' <summary>
        ''' Sends a refund built from the record. With an empty card number,
        ''' SetCreditCardRequestProperties sends OriginalAuthReference as the capture reference for
        ''' CREDIT records, and a Voucher of Nothing skips POS data.
        ''' </summary>
        Private Function ProcessCredit(ByVal CreditCardReqAnswer As BusinessObject, ByVal Voucher As BusinessObject, ByVal CreditCardNumber As String, ByVal Application As String, ByVal CreditCardType As String, ByRef Message As String) As Response
            Dim creditResponse As Response = Nothing

            Dim credit As Object = New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.Refund()
            SetCreditCardRequestProperties(credit, CreditCardReqAnswer, Application, CreditCardNumber, String.Empty)
            CType(credit, Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.Refund).CardType = CreditCardType
            SetCustomBillingDescriptionToRequest(credit, CreditCardReqAnswer)
            If Not Voucher Is Nothing AndAlso (CreditCardReqAnswer.GetPropertyValue("PaymentHandler") = "VANTIV") Then
                SetPOSInfo(credit, Voucher)
            End If

            Message = String.Empty
            ' This call takes only the response and no business context.
            Message = credit.Process(creditResponse)


            Return creditResponse
        End Function
#End Region

#Region "Private ProcessResponse"
        ''' <summary>
        ''' Reduces a response to the caller's three outputs. A SUCCESS status in any letter case
        ''' gives Approved. Otherwise Message becomes the response message, the authorization log,
        ''' or Rejected, and a non-empty existing Message is kept instead of Rejected.
        ''' </summary>
        Private Sub ProcessResponse(ByVal response As Response, ByRef AuthCode As String, ByRef AuthReference As String, ByRef Message As String)

            If response Is Nothing Then
                If String.IsNullOrEmpty(Message) Then
                    Message = "Rejected"
                End If
            Else
                ' A response without a status reports its authorization log, so a handler's error
                ' text reaches the caller.
                If response.TransactionStatus Is Nothing Then
                    If Not String.IsNullOrEmpty(response.AuthorizationLog) Then
                        Message = response.AuthorizationLog
                    Else
                        If String.IsNullOrEmpty(Message) Then
                            Message = "Rejected"
                        End If
                    End If
                ElseIf String.Compare(response.TransactionStatus, "SUCCESS", True) = 0 Then
                    Message = "Approved"
                Else
                    ' A declined status with the message Insufficient funds passes that text to
                    ' the caller.
                    If Not response.ResponseMessage Is Nothing AndAlso response.ResponseMessage.Length > 0 Then
                        Message = response.ResponseMessage
                    ElseIf Not String.IsNullOrEmpty(response.AuthorizationLog) Then
                        Message = response.AuthorizationLog
                    Else
                        If String.IsNullOrEmpty(Message) Then
                            Message = "Rejected"
                        End If
                    End If
                End If
                ' AuthCode and AuthReference change only when the response has values for them;
                ' otherwise they keep what the caller passed.
                If Not response.AuthorizationCode Is Nothing Then
                    AuthCode = response.AuthorizationCode
                End If

                If Not response.TransactionReference Is Nothing Then
                    AuthReference = response.TransactionReference
                End If
            End If

        End Sub
#End Region

#Region "Private PerformAccountVerificationFromReceipt"

        ''' <summary>
        ''' Tries account verification before a new profile. It returns False only when verification
        ''' declined with a code listed in ACCOUNT_VERIFICATION_ERROR and a fresh request record was
        ''' saved, so Authorize then creates the profile on that record. In every other case it
        ''' returns True and the verification response stands.
        ''' </summary>
        Private Function PerformAccountVerificationFromReceipt(ByVal RequestType As Enumerations.CreditCardInfo.RequestType, ByVal FARReceipt As BusinessObject, ByRef CreditCardReqAnswers As BusinessObjectCollection, ByRef CreditCardReqAnswer As BusinessObject, ByRef response As Response, ByVal PreSettledFlag As Boolean, ByVal PaymentHandler As String, ByVal MerchantId As String, ByVal Application As String, ByRef AuthCode As String, ByRef AuthReference As String, ByRef Message As String) As Boolean
            response = AccountVerificationFromReceipt(CreditCardReqAnswer, FARReceipt, PaymentHandler, MerchantId, Application, AuthReference, Message)
            If Not response Is Nothing AndAlso Not String.IsNullOrEmpty(response.TransactionStatus) AndAlso response.TransactionStatus <> "SUCCESS" Then
                If IsZDAError(response.ResponseCode, CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(PaymentHandler, "ACCOUNT_VERIFICATION_ERROR", Nothing)) Then
                    UpdateCCPRequestAnswer(response, CreditCardReqAnswer, Message)
                    ' The declined record is saved before the collection is replaced, so the
                    ' declined answer stays on file while the caller's references move to the new
                    ' record.
                    CreditCardReqAnswers.Save()
                    CreditCardReqAnswers = [Global].GetCollection(FARReceipt.Container.BusinessContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
                    CreditCardReqAnswer = CreditCardReqAnswers.Add()
                    RecordCreditCardRequest(CreditCardReqAnswer, RequestType, PreSettledFlag, Application, FARReceipt, PaymentHandler, MerchantId, AuthReference, String.Empty)
                    If CreditCardReqAnswers.Save() Then
                        Return False
                    End If
                End If
            End If
            Return True
        End Function

#End Region

#Region "Private IsZDAError"
        ''' <summary>
        ''' Tests whether a response code is in the comma-separated parameter list using
        ''' Utilities.StringInArr; an empty list means no code qualifies.
        ''' </summary>
        Private Function IsZDAError(ByVal ErrorNumber As String, ByVal AccountVerificationErrors As String) As Boolean
            If (Not (String.IsNullOrEmpty(AccountVerificationErrors))) Then
                Dim arrZDAErrorNum As String()
                arrZDAErrorNum = AccountVerificationErrors.Split(","c)
                If Utilities.StringInArr(ErrorNumber, arrZDAErrorNum) Then
                    Return True
                End If
            End If
            Return False
        End Function
#End Region

#Region "Private PerformAccountVerification"

        ''' <summary>
        ''' CustomerProfile's version of the verification step, built from explicit card data
        ''' instead of a receipt, with the same return rule. The replacement record carries amounts
        ''' of 1 and the profile id as its original reference.
        ''' </summary>
        Private Function PerformAccountVerification(ByVal BizContext As BusinessContext, ByRef CreditCardReqAnswers As BusinessObjectCollection, ByRef CreditCardReqAnswer As BusinessObject, ByRef response As Response, _
                                                    ByVal ReqTypeCode As String, ByVal OrgID As String, ByVal OrgUnitID As String, ByVal MasterCustomerId As String, _
                                                    ByVal SubCustomerId As Integer, ByVal CCNumber As String, _
                                                    ByVal CCExpirationDate As Date, ByVal Cvv2Number As String, _
                                                    ByVal CreditCardType As String, ByVal CCName As String, ByVal AddressLine1 As String, _
                                                    ByVal City As String, ByVal State As String, ByVal Zip As String, _
                                                    ByVal Country As String, ByVal CCStartDate As Date, _
                                                    ByVal CCIssuerNumber As Integer, ByVal CustomerProfileID As String, _
                                                    ByVal Currency As String, ByVal PaymentHandler As String, ByVal MerchantId As String, _
                                                    ByVal Application As String, ByRef AuthCode As String, ByRef AuthReference As String, ByRef Message As String) As Boolean

            Dim accountVerificationRequest As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.AccountVerification
            SetCreditCardRequestProperties(CType(accountVerificationRequest, Object), CreditCardReqAnswer, Application, CCNumber, Cvv2Number)
            accountVerificationRequest.CardType = CreditCardType
            ' Updates identify the profile as PROFILE followed by its id.
            If (ReqTypeCode = GetRequestTypeString(Enumerations.CreditCardInfo.RequestType.UpdateCustomerProfile)) Then
                accountVerificationRequest.OriginalTransactionReference = "PROFILE" + CustomerProfileID
            Else
                accountVerificationRequest.OriginalTransactionReference = String.Empty
            End If
            Message = String.Empty
            Message = accountVerificationRequest.Process(BizContext, response)
            If Not response Is Nothing AndAlso Not String.IsNullOrEmpty(response.TransactionStatus) AndAlso response.TransactionStatus <> "SUCCESS" Then
                If IsZDAError(response.ResponseCode, CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(PaymentHandler, "ACCOUNT_VERIFICATION_ERROR", Nothing)) Then
                    UpdateCCPRequestAnswer(response, CreditCardReqAnswer, Message)
                    CreditCardReqAnswers.Save()
                    ' The new collection keeps the old one's business context.
                    CreditCardReqAnswers = [Global].GetCollection(CreditCardReqAnswers.BusinessContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers")
                    CreditCardReqAnswer = CreditCardReqAnswers.Add()
                    FillCreditCardRequestRecord(CreditCardReqAnswer, OrgID, OrgUnitID, _
                                                MasterCustomerId, SubCustomerId, AddressLine1, City, State, Zip, _
                                                Country, String.Empty, 0, 0, 0, CCNumber, _
                                                CCExpirationDate, CCName, CCStartDate, CCIssuerNumber, _
                                                1, 1, Currency, PaymentHandler, MerchantId, ReqTypeCode, _
                                                String.Empty, 0, False, String.Empty, String.Empty, CustomerProfileID, String.Empty, String.Empty, Application, String.Empty, String.Empty, 0, _
                                                String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, DateTime.MinValue, String.Empty, CreditCardType)
                    If CreditCardReqAnswers.Save() Then
                        Return False
                    End If
                End If
            End If
            Return True
        End Function

#End Region

#Region "Private ProcessVoidAuthorization"
        ''' <summary>
        ''' Voids the authorization named by OriginalAuthReference. The text returned by Process is
        ''' copied into the response status, so UpdateCCPRequestAnswer approves the void only when
        ''' Process returned SUCCESS. Any exception returns Nothing with its message.
        ''' </summary>
        Private Function ProcessVoidAuthorization(ByVal CreditCardReqAnswer As BusinessObject, _
                                       ByRef Message As String) As Response

            Try
                Dim voidAuthorizationResponse As Response = Nothing
                Dim voidAuthorization As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.VoidAuthorization

                voidAuthorization.AuthReference = CType(CreditCardReqAnswer.GetPropertyValue("OriginalAuthReference"), String)

                voidAuthorization.PaymentHandler = CType(CreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String)
                voidAuthorization.MerchantID = CType(CreditCardReqAnswer.GetPropertyValue("MerchantId"), String)
                voidAuthorization.MerchantLogon = MerchantLogon(CType(CreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), CType(CreditCardReqAnswer.GetPropertyValue("MerchantId"), String))
                Message = voidAuthorization.Process(CreditCardReqAnswer.BusinessContext, voidAuthorizationResponse)
                voidAuthorizationResponse.TransactionStatus = Message
                Return voidAuthorizationResponse
            Catch ex As Exception
                Message = ex.Message
                Return Nothing
            End Try

        End Function

#End Region

#Region "Private ProcessSettlement"

        ''' <summary>
        ''' Settles the authorization in OriginalAuthReference for the record's amount and currency;
        ''' any exception returns Nothing with its message.
        ''' </summary>
        Private Function ProcessSettlement(ByVal CreditCardReqAnswer As BusinessObject, _
                                       ByRef Message As String) As Response

            Try
                Dim settlementResponse As Response = Nothing
                Dim settlement As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.Settlement
                settlement.AuthReference = CType(CreditCardReqAnswer.GetPropertyValue("OriginalAuthReference"), String)
                settlement.PaymentHandler = CType(CreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String)
                settlement.MerchantID = CType(CreditCardReqAnswer.GetPropertyValue("MerchantId"), String)
                settlement.MerchantLogon = MerchantLogon(CType(CreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), CType(CreditCardReqAnswer.GetPropertyValue("MerchantId"), String))
                settlement.CreditCardTransactionAmount = CType(CreditCardReqAnswer.GetPropertyValue("ActualAmount"), Decimal)
                settlement.CreditCardTransactionCurrency = CType(CreditCardReqAnswer.GetPropertyValue("CurrencyCode"), String)
                Message = settlement.Process(CreditCardReqAnswer.BusinessContext, settlementResponse)
                Return settlementResponse
            Catch ex As Exception
                Message = ex.Message
                Return Nothing
            End Try

        End Function

#End Region


#Region "Private ProcessReferenceTransaction"

        ''' <summary>
        ''' Charges the profile or authorization named by OriginalAuthReference and uses the record
        ''' id as the order reference. For VANTIV it loads the AR receipt by the record's receipt
        ''' number for Level II data. Any exception returns Nothing.
        ''' </summary>
        Private Function ProcessReferenceTransaction(ByVal CreditCardReqAnswer As BusinessObject, _
                                       ByRef Message As String) As Response

            Try
                Dim referenceTransactionResponse As Response = Nothing
                Dim referenceTransaction As New Milerel.ThirdPartyInterfaces.PaymentHandlerInterface.ReferenceTransaction
                referenceTransaction.ProfileID = CType(CreditCardReqAnswer.GetPropertyValue("OriginalAuthReference"), String)
                referenceTransaction.PaymentHandler = CType(CreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String)
                referenceTransaction.MerchantID = CType(CreditCardReqAnswer.GetPropertyValue("MerchantId"), String)
                referenceTransaction.MerchantLogon = MerchantLogon(CType(CreditCardReqAnswer.GetPropertyValue("PaymentHandler"), String), CType(CreditCardReqAnswer.GetPropertyValue("MerchantId"), String))
                referenceTransaction.CreditCardTransactionAmount = CType(CreditCardReqAnswer.GetPropertyValue("ActualAmount"), Decimal)
                referenceTransaction.CreditCardTransactionCurrency = CType(CreditCardReqAnswer.GetPropertyValue("CurrencyCode"), String)
                referenceTransaction.TimssOrderNoReference = CType(CreditCardReqAnswer.GetPropertyValue("CreditCardReqAnswerId"), String)
                referenceTransaction.CreditCardExpMonth = ExpirationMonth(CType(CreditCardReqAnswer.GetPropertyValue("CCExpirationDate"), Date))
                referenceTransaction.CreditCardExpYear = ExpirationYear(CType(CreditCardReqAnswer.GetPropertyValue("CCExpirationDate"), Date))
                SetCustomBillingDescriptionToRequest(referenceTransaction, CreditCardReqAnswer)
                If (CreditCardReqAnswer.GetPropertyValue("PaymentHandler") = "VANTIV") Then

                    Dim OrgID, OrgUnitID As String
                    Dim ReceiptNumber As Long

                    OrgID = CreditCardReqAnswer.Container.BusinessContext.OrgId
                    OrgUnitID = CreditCardReqAnswer.Container.BusinessContext.OrgUnitId
                    Dim ARReceipt As BusinessObjectCollection
                    ARReceipt = [Global].GetCollectionReadOnly(CreditCardReqAnswer.BusinessContext, Enumerations.NamespaceEnum.AccountingInfo, "ARReceipts")

                    ReceiptNumber = CreditCardReqAnswer.GetPropertyValue("ReceiptNumber")
                    With ARReceipt
                        If (ReceiptNumber > 0) Then
                            .Filter.Add("ReceiptNumber", CStr(ReceiptNumber))
                        End If
                        .Fill()
                        If .Count > 0 Then
                            ' UseDeferredTax True makes CreateNewLevel2Info use the
                            ' DeferredTaxAmount field, which PerformSecondaryTransaction set just
                            ' before this call.
                            SetLevel2InfoToRequest(referenceTransaction, CreateNewLevel2Info(.Item(0), CreditCardReqAnswer, True))
                        End If
                    End With
                End If

                Message = referenceTransaction.Process(CreditCardReqAnswer.BusinessContext, referenceTransactionResponse)
                Return referenceTransactionResponse
            Catch ex As Exception
                Message = ex.Message
                Return Nothing
            End Try

        End Function

#End Region


#Region "SetCustomBillingDescriptionToCCPReqAns"
        ''' <summary>
        ''' Copies the four billing descriptor fields for VANTIV, and only when the source has a
        ''' main description.
        ''' </summary>
        Private Sub SetCustomBillingDescriptionToCCPReqAns(ByVal PaymentHandler As String, ByVal NewCreditCardReqAnswer As Object, ByVal OriginalBussinessObject As BusinessObject)

            'Optional field - but for vantiv this applies to visa transactions (for multi billing descriptor per MCC.)

            'NewCreditCardReqAnswer contains SecondaryCCP record
            'OriginalBusinessObject contains CCP record with custom Billing Description information
            If PaymentHandler = "VANTIV" AndAlso Not String.IsNullOrEmpty(CType(OriginalBussinessObject.GetPropertyValue("CCBillingDescription"), String)) Then
                NewCreditCardReqAnswer.CCBillingDescription = OriginalBussinessObject.GetPropertyValue("CCBillingDescription")
                NewCreditCardReqAnswer.CCPhoneBillingDescription = OriginalBussinessObject.GetPropertyValue("CCPhoneBillingDescription")
                NewCreditCardReqAnswer.CCURLBillingDescription = OriginalBussinessObject.GetPropertyValue("CCURLBillingDescription")
                NewCreditCardReqAnswer.CCCityBillingDescription = OriginalBussinessObject.GetPropertyValue("CCCityBillingDescription")
            End If

        End Sub
#End Region


#Region "SetPOSToCCPReqAns"
        ''' <summary>
        ''' Marks a record as POS and copies the terminal id, for VANTIV sources that have track
        ''' data.
        ''' </summary>
        Private Sub SetPOSToCCPReqAns(ByVal PaymentHandler As String, ByVal NewCreditCardReqAnswer As Object, ByVal OriginalBussinessObject As BusinessObject)

            'Optional field - but for vantiv this is a POS transaction

            'NewCreditCardReqAnswer contains SecondaryCCP record
            'OriginalBusinessObject contains CCP record with POS information
            If PaymentHandler = "VANTIV" AndAlso Not String.IsNullOrEmpty(CType(OriginalBussinessObject.GetPropertyValue("POSTrackData"), String)) Then
                NewCreditCardReqAnswer.POSFlag = True
                NewCreditCardReqAnswer.POSTerminalID = OriginalBussinessObject.GetPropertyValue("POSTerminalID")

            End If

        End Sub
#End Region

#Region "SetCustomBillingDescriptionToRequest"
        ''' <summary>
        ''' Adds the record's billing descriptors to a request as extend data, for VANTIV only; the
        ''' phone, URL and city parts depend on the main description.
        ''' </summary>
        Private Sub SetCustomBillingDescriptionToRequest(Request As Object, ByVal CreditCardReqAnswer As BusinessObject)

            If CreditCardReqAnswer IsNot Nothing AndAlso CreditCardReqAnswer.GetPropertyValue("PaymentHandler") = "VANTIV" Then
                If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCBillingDescription"), String)) Then
                    'Optional field - but for vantiv this applies to visa transactions (for multi billing descriptor per MCC.)
                    Request.AddToExtendData("BILLING_DESCRIPTION", CreditCardReqAnswer.GetPropertyValue("CCBillingDescription"))
                    If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCPhoneBillingDescription"), String)) Then
                        Request.AddToExtendData("BILLING_DESCRIPTION_PHONE", CreditCardReqAnswer.GetPropertyValue("CCPhoneBillingDescription"))
                    End If
                    If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCURLBillingDescription"), String)) Then
                        Request.AddToExtendData("BILLING_DESCRIPTION_URL", CreditCardReqAnswer.GetPropertyValue("CCURLBillingDescription"))
                    End If
                    If Not String.IsNullOrEmpty(CType(CreditCardReqAnswer.GetPropertyValue("CCCityBillingDescription"), String)) Then
                        Request.AddToExtendData("BILLING_DESCRIPTION_CITY", CreditCardReqAnswer.GetPropertyValue("CCCityBillingDescription"))
                    End If
                End If
            End If

        End Sub
#End Region

#Region "SetLevel2InfoToRequest"
        ''' <summary>
        ''' Adds each non-empty Level II value to the request; a Nothing info object adds nothing.
        ''' </summary>
        Private Sub SetLevel2InfoToRequest(Request As Object, ByVal CreditCardLevel2Info As BusinessObject)
            If CreditCardLevel2Info IsNot Nothing Then
                If Not String.IsNullOrEmpty(CType(CreditCardLevel2Info.GetPropertyValue("CustomerReferenceId"), String)) Then
                    Request.AddToExtendData("CUSTOMER_REFERENCE_ID", CreditCardLevel2Info.GetPropertyValue("CustomerReferenceId"))
                End If
                If Not String.IsNullOrEmpty(CType(CreditCardLevel2Info.GetPropertyValue("TaxAmount"), String)) Then
                    Request.AddToExtendData("TAX_AMOUNT", CreditCardLevel2Info.GetPropertyValue("TaxAmount"))
                End If
                If Not String.IsNullOrEmpty(CType(CreditCardLevel2Info.GetPropertyValue("CardAcceptorTaxId"), String)) Then
                    Request.AddToExtendData("CARD_ACCEPTOR_TAX_ID", CreditCardLevel2Info.GetPropertyValue("CardAcceptorTaxId"))
                End If
            End If
        End Sub
#End Region

#Region "CreateNewLevel2Info"
        ''' <summary>
        ''' Builds and saves a Level II record when the transaction has tax, and returns it, or
        ''' returns Nothing.
        ''' </summary>
        Private Function CreateNewLevel2Info(ByVal FARReceipt As BusinessObject, ByVal CreditCardReqAns As BusinessObject, Optional UseDeferredTax As Boolean = False) As BusinessObject
            Dim CCL2Info As BusinessObject = Nothing
            Dim CCL2InfoList As BusinessObjectCollection
            Dim TotalTax, ActualAmount, TaxRatio As Decimal
            Dim CardType As String
            Dim ValidateLevel2 As Boolean = True
            TotalTax = 0
            'Level 3 data determination for deferred transactions includes an accurate "TotalDeferredTax" calculation
            'but for SecondaryCCPRecords, that value is not set. The tax would be accurately recalculated as the DeferredTaxAmount
            'This value is readily accessible to PerformSecondaryTransaction
            If UseDeferredTax Then
                TotalTax = DeferredTaxAmount
            Else
                If CreditCardReqAns.GetPropertyValue("ReqTypeCode") = "PRE-AUTH" Then
                    TotalTax = CType(FARReceipt.GetPropertyValue("TotalDeferredTax"), Decimal)
                Else
                    TotalTax = CType(FARReceipt.GetPropertyValue("TotalDepositTax"), Decimal)
                End If
            End If
            ActualAmount = CType(CreditCardReqAns.GetPropertyValue("ActualAmount"), Decimal)
            ' Needs a positive amount and positive tax; zero tax returns Nothing.
            If (ActualAmount > 0) AndAlso (Not String.IsNullOrEmpty(CType(TotalTax, String))) AndAlso (TotalTax > 0) Then
                ' Tax is compared to the charged amount: tax 8 on 100 gives 0.08.
                TaxRatio = TotalTax / ActualAmount
                'Only include Level II information for MC and VI cards if the tax ratio is within the accepted range
                CardType = CType(CreditCardReqAns.GetPropertyValue("NewCardType"), String)
                If String.IsNullOrEmpty(CardType) Then
                    CardType = CType(CreditCardReqAns.GetPropertyValue("CardType"), String)
                End If
                ' MC passes only with a ratio above 0.001 and below 0.3, and VI only above 0.001
                ' and below 0.22. Other or empty card types always pass. A ratio of 0.25 passes
                ' for MC but not for VI.
                If Not String.IsNullOrEmpty(CardType) AndAlso _
                    Not ((CardType.Equals("MC") AndAlso (CType(TaxRatio, Double) > 0.001) AndAlso (CType(TaxRatio, Double) < 0.3)) _
                    OrElse (CardType.Equals("VI") AndAlso (CType(TaxRatio, Double) > 0.001) AndAlso (CType(TaxRatio, Double) < 0.22))) _
                    AndAlso (CardType.Equals("MC") OrElse CardType.Equals("VI")) Then
                    ValidateLevel2 = False
                End If
                If ValidateLevel2 Then
                    ' The record links the customer, request id, merchant tax id, tax and receipt;
                    ' its save result is not checked before it is returned.
                    CCL2InfoList = [Global].GetCollection(FARReceipt.Container.BusinessContext, Enumerations.NamespaceEnum.CreditCardInfo, "CreditCardLevel2InfoList")
                    If Not CCL2InfoList Is Nothing Then
                        CCL2InfoList.AddModOperatorAlias = FARReceipt.AddModOperatorAlias
                        CCL2Info = CCL2InfoList.Add()
                        With CType(CCL2Info, Object)
                            .CustomerReferenceId = CreditCardReqAns.GetPropertyValue("MasterCustomerId")
                            .CreditCardReqAnswerId = CreditCardReqAns.GetPropertyValue("CreditCardReqAnswerId")
                            .CardAcceptorTaxID = GetCardAcceptorTaxId(FARReceipt.Container.BusinessContext)
                            .TaxAmount = TotalTax
                            .ReceiptNumber = FARReceipt.GetPropertyValue("ReceiptNumber")
                        End With
                        CCL2InfoList.Save()
                    End If
                End If
            End If
            Return CCL2Info
        End Function
#End Region


#Region "GetCardAcceptorTaxId"
        ''' <summary>
        ''' The merchant's tax id is the FederalTaxId of the customer tied to the current
        ''' organization unit, or its VATId when that is empty. Zero or several matches at either
        ''' step give an empty string.
        ''' </summary>
        Private Function GetCardAcceptorTaxId(ByVal bizContext As BusinessContext) As String
            Dim cardAcceptorTaxId As String = String.Empty
            Dim customer As BusinessObject
            Dim appOrgUnits, customers As BusinessObjectCollection
            appOrgUnits = [Global].GetCollectionReadOnly(bizContext, Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationOrganizationUnits")
            appOrgUnits.Filter.Add("OrganizationID", bizContext.OrgId)
            appOrgUnits.Filter.Add("OrganizationUnitID", bizContext.OrgUnitId)
            appOrgUnits.Fill()
            If appOrgUnits.Count = 1 Then
                customers = [Global].GetCollectionReadOnly(bizContext, Enumerations.NamespaceEnum.CustomerInfo, "Customers")
                customers.Filter.Add("MasterCustomerId", CType(CObj(appOrgUnits.Item(0)).MasterCustomerId, String))
                customers.Filter.Add("SubCustomerId", CType(CObj(appOrgUnits.Item(0)).SubCustomerId, String))
                customers.Fill()
                If customers.Count = 1 Then
                    customer = customers.Item(0)
                    cardAcceptorTaxId = customer.GetPropertyValue("FederalTaxId")
                    If (cardAcceptorTaxId = String.Empty) Then
                        cardAcceptorTaxId = customer.GetPropertyValue("VATId")
                    End If
                End If
            End If
            Return cardAcceptorTaxId
        End Function
#End Region

        ''' <summary>
        ''' A plain holder for card data. Its string getters return String.Empty instead of Nothing,
        ''' so code such as FillCreditCardRequestRecord can call string members on the values.
        ''' </summary>
        Public Class CreditCard
            Implements ICCProcessingInterface.ICreditCard

            Public Sub New()
            End Sub

            ''' <summary>
            ''' The expiration text is converted with CType, which uses the current culture and
            ''' throws on text it cannot read.
            ''' </summary>
            Public Sub New(ByVal CardNumber As String, ByVal ExpirationDate As String, _
                           ByVal CVV2Number As String, ByVal NameOnCard As String, _
                           ByVal Address As String, ByVal City As String, _
                           ByVal State As String, ByVal Zip As String, _
                           ByVal CountryCode As String, ByVal IssuerNumber As Integer, _
                           ByVal StartDate As Date)
                _CardNumber = CardNumber
                _ExpirationDate = CType(ExpirationDate, Date)
                _CVV2Number = CVV2Number
                _NameOnCard = NameOnCard
                _Address = Address
                _City = City
                _State = State
                _Zip = Zip
                _CountryCode = CountryCode
                _IssuerNumber = IssuerNumber
                _StartDate = StartDate
            End Sub
            Private _CardNumber As String
            Private _CVV2Number As String
            Private _NameOnCard As String
            Private _Address As String
            Private _City As String
            Private _State As String
            Private _Zip As String
            Private _CountryCode As String
            ''' <summary>
            ''' The original authorization fields are set only through their properties; Credit uses
            ''' OriginalCCAuthReference to choose between its outcomes.
            ''' </summary>
            Private _OriginalCCAuthReference As String
            Private _OriginalCCAuthToken As String
            Private _OriginalCCAuthRequestType As String
            Private _ExpirationDate As Date
            Private _StartDate As Date
            Private _IssuerNumber As Integer

            Public Property Address() As String Implements ICCProcessingInterface.ICreditCard.Address
                Get
                    If _Address Is Nothing Then
                        Return String.Empty
                    End If
                    Return _Address
                End Get
                Set(ByVal Value As String)
                    _Address = Value
                End Set
            End Property

            Public Property CardNumber() As String Implements ICCProcessingInterface.ICreditCard.CardNumber
                Get
                    If _CardNumber Is Nothing Then
                        Return String.Empty
                    End If
                    Return _CardNumber
                End Get
                Set(ByVal Value As String)
                    _CardNumber = Value
                End Set
            End Property

            Public Property City() As String Implements ICCProcessingInterface.ICreditCard.City
                Get
                    If _City Is Nothing Then
                        Return String.Empty
                    End If
                    Return _City
                End Get
                Set(ByVal Value As String)
                    _City = Value
                End Set
            End Property

            Public Property CountryCode() As String Implements ICCProcessingInterface.ICreditCard.CountryCode
                Get
                    If _CountryCode Is Nothing Then
                        Return String.Empty
                    End If
                    Return _CountryCode
                End Get
                Set(ByVal Value As String)
                    _CountryCode = Value
                End Set
            End Property

            Public Property CVV2Number() As String Implements ICCProcessingInterface.ICreditCard.CVV2Number
                Get
                    If _CVV2Number Is Nothing Then
                        Return String.Empty
                    End If
                    Return _CVV2Number
                End Get
                Set(ByVal Value As String)
                    _CVV2Number = Value
                End Set
            End Property

            Public Property ExpirationDate() As Date Implements ICCProcessingInterface.ICreditCard.ExpirationDate
                Get
                    Return _ExpirationDate
                End Get
                Set(ByVal Value As Date)
                    _ExpirationDate = Value
                End Set
            End Property

            Public Property IssuerNumber() As Integer Implements ICCProcessingInterface.ICreditCard.IssuerNumber
                Get
                    Return _IssuerNumber
                End Get
                Set(ByVal Value As Integer)
                    _IssuerNumber = Value
                End Set
            End Property

            Public Property NameOnCard() As String Implements ICCProcessingInterface.ICreditCard.NameOnCard
                Get
                    If _NameOnCard Is Nothing Then
                        Return String.Empty
                    End If
                    Return _NameOnCard
                End Get
                Set(ByVal Value As String)
                    _NameOnCard = Value
                End Set
            End Property
            Public Property OriginalCCAuthReference() As String Implements ICCProcessingInterface.ICreditCard.OriginalCCAuthReference
                Get
                    If _OriginalCCAuthReference Is Nothing Then
                        Return String.Empty
                    End If
                    Return _OriginalCCAuthReference
                End Get
                Set(ByVal Value As String)
                    _OriginalCCAuthReference = Value
                End Set
            End Property
            Public Property OriginalCCAuthRequestType() As String Implements ICCProcessingInterface.ICreditCard.OriginalCCAuthRequestType
                Get
                    If _OriginalCCAuthRequestType Is Nothing Then
                        Return String.Empty
                    End If
                    Return _OriginalCCAuthRequestType
                End Get
                Set(ByVal Value As String)
                    _OriginalCCAuthRequestType = Value
                End Set
            End Property

            Public Property OriginalCCAuthToken() As String Implements ICCProcessingInterface.ICreditCard.OriginalCCAuthToken
                Get
                    If _OriginalCCAuthToken Is Nothing Then
                        Return String.Empty
                    End If
                    Return _OriginalCCAuthToken
                End Get
                Set(ByVal Value As String)
                    _OriginalCCAuthToken = Value
                End Set
            End Property

            Public Property StartDate() As Date Implements ICCProcessingInterface.ICreditCard.StartDate
                Get
                    Return _StartDate
                End Get
                Set(ByVal Value As Date)
                    _StartDate = Value
                End Set
            End Property

            Public Property State() As String Implements ICCProcessingInterface.ICreditCard.State
                Get
                    If _State Is Nothing Then
                        Return String.Empty
                    End If
                    Return _State
                End Get
                Set(ByVal Value As String)
                    _State = Value
                End Set
            End Property

            Public Property Zip() As String Implements ICCProcessingInterface.ICreditCard.Zip
                Get
                    If _Zip Is Nothing Then
                        Return String.Empty
                    End If
                    Return _Zip
                End Get
                Set(ByVal Value As String)
                    _Zip = Value
                End Set
            End Property
        End Class
    End Class
End Namespace
