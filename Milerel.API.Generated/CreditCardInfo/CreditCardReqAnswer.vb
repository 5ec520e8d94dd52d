' Defines CreditCardReqAnswer, a business object whose fields are all reached by string key
' through the inherited Getter and Setter, then converted to a typed value with a Visual Basic
' conversion function. The constructors pass their arguments to the base class and hold no state
' of their own. The two serialization hooks log a debug line before handing off to the base
' implementation. PropertyDescriptors builds a property list for data binding in a fixed order.
' That list repeats every property key, so any property that is added, removed or renamed must
' change in three places: the getter, the setter and the names array.
Namespace CreditCardInfo

''' <summary>
''' Serializable marks the type as accepted by the runtime serializers, which the (info, context)
''' constructor below relies on. The Description text is what component-model consumers such as
''' designers show for the type.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.Description("Credit Card Req Answer")> _
Public Class CreditCardReqAnswer

  Inherits Milerel.API.Core.BusinessObject

  ''' <summary>
  ''' A single Shared logger serves all instances, so it is created once for the class rather than
  ''' once per object. It is used only by the two serialization hooks, which pass the instance's
  ''' BusinessContext with each message.
  ''' </summary>
  Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " Constructors "

  ''' <summary>
  ''' Builds an object with no container, row or schema given here, leaving all setup to the
  ''' parameterless base constructor.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub 'New

  ''' <summary>
  ''' DirectCast gives Nothing the static type DataRow, so overload resolution picks the base
  ''' (Container, Row) constructor. A bare Nothing could match more than one two-argument base
  ''' overload and would not compile unambiguously. The object joins the container with no backing
  ''' row.
  ''' </summary>
  Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
    MyBase.New(Container, DirectCast(Nothing, System.Data.DataRow))
  End Sub 'New

  ''' <summary>
  ''' Attaches the object to a container and an existing DataRow, which the Getter and Setter keys
  ''' below are read against by the base class.
  ''' </summary>
  Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
    MyBase.New(Container, Row)
  End Sub 'New

  ''' <summary>
  ''' Builds the object from a Schema instead of a container or row. What the schema supplies is
  ''' decided entirely by the base constructor.
  ''' </summary>
  Public Sub New(ByVal Schema As API.Core.Schema)
    MyBase.New(Schema)
  End Sub 'New


#End Region
#Region " Serialization "

  ''' <summary>
  ''' The (SerializationInfo, StreamingContext) signature is the one the .NET serialization runtime
  ''' invokes when rebuilding an ISerializable object. This class adds no fields, so restoring state
  ''' is left wholly to the base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context)
  End Sub

#End Region


#Region "Metadata"

  ''' <summary>
  ''' Reports the collection type that holds objects of this class. It must stay in step with the
  ''' container type callers pass to the constructors above.
  ''' </summary>
  Public Overrides ReadOnly Property ContainerType As System.Type
    Get
      Return GetType(CreditCardReqAnswers)
    End Get
  End Property

#End Region
#Region "Framework interaction"
#End Region

#Region " Serializable version of transient object properties "

  ''' <summary>
  ''' The override only writes a debug line and then defers to the base. Any transient property
  ''' added to this class would need its own handling here, before or after the MyBase call, or it
  ''' would not survive serialization.
  ''' </summary>
  Protected Overrides Sub AddTransientPropertiesForSerialization()
    _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

    MyBase.AddTransientPropertiesForSerialization()
  End Sub

  ''' <summary>
  ''' Mirrors AddTransientPropertiesForSerialization on the way back in. The base call must still
  ''' run, because the base class restores whatever transient state it saved.
  ''' </summary>
  Protected Overrides Sub DeserializeTransientProperties()
    _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

    MyBase.DeserializeTransientProperties()
  End Sub

#End Region


#Region "Properties"

  ''' <summary>
  ''' Every property follows this pattern: Getter and Setter take the same literal key, and the
  ''' getter converts the result with a VB conversion function. If Getter returned Nothing, CDec
  ''' would yield 0. A value CDec cannot convert raises InvalidCastException. Bindable(True) is also
  ''' the filter PropertyDescriptors uses, so dropping the attribute removes the property from that
  ''' list.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ActualAmount() As Decimal
    Get
      Return CDec(Me.Getter("ActualAmount"))
    End Get
    Set(ByVal Value As Decimal)
      Me.Setter("ActualAmount", Value)
    End Set
  End Property

  ''' <summary>
  ''' Read-only, with no Set block, so callers cannot assign it through this class. It still appears
  ''' in PropertyDescriptors at index 1.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property AddedBy() As String
    Get
      Return CStr(Me.Getter("AddedBy"))
    End Get
  End Property

  ''' <summary>
  ''' CDate of Nothing gives the minimum Date (midnight, year 1), so an unset value reads as that
  ''' date rather than raising an error.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property AddedOn() As Date
    Get
      Return CDate(Me.Getter("AddedOn"))
    End Get
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Address1() As String
    Get
      Return CStr(Me.Getter("Address1"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("Address1", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property AffluenceIndicator() As String
    Get
      Return CStr(Me.Getter("AffluenceIndicator"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("AffluenceIndicator", Value)
    End Set
  End Property

  ''' <summary>
  ''' Date-typed like ReqTimestamp and ReqStatusDate. This class does not check the order of these
  ''' timestamps against each other.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property AnswerTimestamp() As Date
    Get
      Return CDate(Me.Getter("AnswerTimestamp"))
    End Get
    Set(ByVal Value As Date)
      Me.Setter("AnswerTimestamp", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Application() As String
    Get
      Return CStr(Me.Getter("Application"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("Application", Value)
    End Set
  End Property

  ''' <summary>
  ''' CBool converts numeric values by treating zero as False and any other number as True. For
  ''' example, a stored 2 reads as True. Strings must parse as "True" or "False", or the conversion
  ''' throws.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ApprovedFlag() As Boolean
    Get
      Return CBool(Me.Getter("ApprovedFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("ApprovedFlag", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property AuthReference() As String
    Get
      Return CStr(Me.Getter("AuthReference"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("AuthReference", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property AVSResult() As String
    Get
      Return CStr(Me.Getter("AVSResult"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("AVSResult", Value)
    End Set
  End Property

  ''' <summary>
  ''' Stored under its own key, separate from ActualAmount. Nothing here derives one amount from the
  ''' other or checks that they agree.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property BaseAmount() As Decimal
    Get
      Return CDec(Me.Getter("BaseAmount"))
    End Get
    Set(ByVal Value As Decimal)
      Me.Setter("BaseAmount", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Batch() As String
    Get
      Return CStr(Me.Getter("Batch"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("Batch", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CardholderType() As String
    Get
      Return CStr(Me.Getter("CardholderType"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CardholderType", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CardType() As String
    Get
      Return CStr(Me.Getter("CardType"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CardType", Value)
    End Set
  End Property

  ''' <summary>
  ''' Passed through unchanged in both directions. No masking or formatting happens in this class,
  ''' and PartialCCAccountNumber is a separate key that is not filled from this one.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCAcctNumber() As String
    Get
      Return CStr(Me.Getter("CCAcctNumber"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CCAcctNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCAuthorization() As String
    Get
      Return CStr(Me.Getter("CCAuthorization"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CCAuthorization", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCBillingDescription() As String
    Get
      Return CStr(Me.Getter("CCBillingDescription"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CCBillingDescription", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCCityBillingDescription() As String
    Get
      Return CStr(Me.Getter("CCCityBillingDescription"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CCCityBillingDescription", Value)
    End Set
  End Property

  ''' <summary>
  ''' There is no check against CCStartDate. A Date is accepted as given, whichever of the two dates
  ''' is earlier.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCExpirationDate() As Date
    Get
      Return CDate(Me.Getter("CCExpirationDate"))
    End Get
    Set(ByVal Value As Date)
      Me.Setter("CCExpirationDate", Value)
    End Set
  End Property

  ''' <summary>
  ''' CInt rounds fractional values half to even, so a stored 2.5 reads as 2 and a stored 3.5 as 4.
  ''' A value above 2,147,483,647 raises OverflowException.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCIssuerNumber() As Integer
    Get
      Return CInt(Me.Getter("CCIssuerNumber"))
    End Get
    Set(ByVal Value As Integer)
      Me.Setter("CCIssuerNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCName() As String
    Get
      Return CStr(Me.Getter("CCName"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CCName", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCPhoneBillingDescription() As String
    Get
      Return CStr(Me.Getter("CCPhoneBillingDescription"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CCPhoneBillingDescription", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCStartDate() As Date
    Get
      Return CDate(Me.Getter("CCStartDate"))
    End Get
    Set(ByVal Value As Date)
      Me.Setter("CCStartDate", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CCURLBillingDescription() As String
    Get
      Return CStr(Me.Getter("CCURLBillingDescription"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CCURLBillingDescription", Value)
    End Set
  End Property

  ''' <summary>
  ''' Read-only like AddedBy, AddedOn and ChangedOn. The class exposes no setter for these keys, so
  ''' any writes to them happen outside the members shown here.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property ChangedBy() As String
    Get
      Return CStr(Me.Getter("ChangedBy"))
    End Get
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property ChangedOn() As Date
    Get
      Return CDate(Me.Getter("ChangedOn"))
    End Get
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property City() As String
    Get
      Return CStr(Me.Getter("City"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("City", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Comments() As String
    Get
      Return CStr(Me.Getter("Comments"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("Comments", Value)
    End Set
  End Property

  ''' <summary>
  ''' Read-only Long. CLng rounds half to even, so a fractional value such as 6.5 reads as 6.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property ConcurrencyId() As Long
    Get
      Return CLng(Me.Getter("ConcurrencyId"))
    End Get
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ConfirmationNumber() As String
    Get
      Return CStr(Me.Getter("ConfirmationNumber"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ConfirmationNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CountryCode() As String
    Get
      Return CStr(Me.Getter("CountryCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CountryCode", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CountryDescription() As String
    Get
      Return CStr(Me.Getter("CountryDescription"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CountryDescription", Value)
    End Set
  End Property

  ''' <summary>
  ''' Unlike the read-only audit fields, this Long key can be assigned directly. The class places no
  ''' uniqueness or range rule on it.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CreditCardReqAnswerId() As Long
    Get
      Return CLng(Me.Getter("CreditCardReqAnswerId"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("CreditCardReqAnswerId", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CurrencyCode() As String
    Get
      Return CStr(Me.Getter("CurrencyCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CurrencyCode", Value)
    End Set
  End Property

  ''' <summary>
  ''' Long-typed and assigned freely. This class does no lookup to confirm a matching profile
  ''' exists.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CustomerCreditCardProfileId() As Long
    Get
      Return CLng(Me.Getter("CustomerCreditCardProfileId"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("CustomerCreditCardProfileId", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CustomerIpAddress() As String
    Get
      Return CStr(Me.Getter("CustomerIpAddress"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CustomerIpAddress", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CvvResult() As String
    Get
      Return CStr(Me.Getter("CvvResult"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("CvvResult", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property DeferredCCAuthExpDate() As Date
    Get
      Return CDate(Me.Getter("DeferredCCAuthExpDate"))
    End Get
    Set(ByVal Value As Date)
      Me.Setter("DeferredCCAuthExpDate", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property EmailAddress() As String
    Get
      Return CStr(Me.Getter("EmailAddress"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("EmailAddress", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ErrorCode() As String
    Get
      Return CStr(Me.Getter("ErrorCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ErrorCode", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property FirstName() As String
    Get
      Return CStr(Me.Getter("FirstName"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("FirstName", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property HomePhone() As String
    Get
      Return CStr(Me.Getter("HomePhone"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("HomePhone", Value)
    End Set
  End Property

  ''' <summary>
  ''' Converted with CBool like ApprovedFlag and PrepaidCardFlag, so the same zero-is-False rule
  ''' applies.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property IcvFileMovedFlag() As Boolean
    Get
      Return CBool(Me.Getter("IcvFileMovedFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("IcvFileMovedFlag", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ItemNumber() As Long
    Get
      Return CLng(Me.Getter("ItemNumber"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("ItemNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property LastName() As String
    Get
      Return CStr(Me.Getter("LastName"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("LastName", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property LogMessage() As String
    Get
      Return CStr(Me.Getter("LogMessage"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("LogMessage", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property MasterCustomerId() As String
    Get
      Return CStr(Me.Getter("MasterCustomerId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("MasterCustomerId", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property MerchantId() As String
    Get
      Return CStr(Me.Getter("MerchantId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("MerchantId", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property NewCardType() As String
    Get
      Return CStr(Me.Getter("NewCardType"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("NewCardType", Value)
    End Set
  End Property

  ''' <summary>
  ''' A separate key from CCAcctNumber. Setting one does not change the other, and the same holds
  ''' for NewCardType against CardType and NewCCExpirationDate against CCExpirationDate.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property NewCCAcctNumber() As String
    Get
      Return CStr(Me.Getter("NewCCAcctNumber"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("NewCCAcctNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property NewCCExpirationDate() As Date
    Get
      Return CDate(Me.Getter("NewCCExpirationDate"))
    End Get
    Set(ByVal Value As Date)
      Me.Setter("NewCCExpirationDate", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property NewRequestToken() As String
    Get
      Return CStr(Me.Getter("NewRequestToken"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("NewRequestToken", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property OrganizationId() As String
    Get
      Return CStr(Me.Getter("OrganizationId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("OrganizationId", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property OrganizationUnitId() As String
    Get
      Return CStr(Me.Getter("OrganizationUnitId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("OrganizationUnitId", Value)
    End Set
  End Property

  ''' <summary>
  ''' The key literal matches the property name exactly, as does the entry at names(54). A rename
  ''' must change all three together, or the lookup and the descriptor ordering will no longer
  ''' match.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property OriginalAcutalAmount() As Decimal
    Get
      Return CDec(Me.Getter("OriginalAcutalAmount"))
    End Get
    Set(ByVal Value As Decimal)
      Me.Setter("OriginalAcutalAmount", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property OriginalAuthReference() As String
    Get
      Return CStr(Me.Getter("OriginalAuthReference"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("OriginalAuthReference", Value)
    End Set
  End Property

  ''' <summary>
  ''' Long key separate from ReceiptNumber. CLng rounds half to even: 7.5 reads as 8 and 6.5 as 6.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property OriginalReceiptNumber() As Long
    Get
      Return CLng(Me.Getter("OriginalReceiptNumber"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("OriginalReceiptNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property OriginalReqType() As String
    Get
      Return CStr(Me.Getter("OriginalReqType"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("OriginalReqType", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property OriginalRequestToken() As String
    Get
      Return CStr(Me.Getter("OriginalRequestToken"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("OriginalRequestToken", Value)
    End Set
  End Property

  ''' <summary>
  ''' Set independently of CCAcctNumber. No part of the full number is copied into it here.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property PartialCCAccountNumber() As String
    Get
      Return CStr(Me.Getter("PartialCCAccountNumber"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("PartialCCAccountNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property PaymentHandler() As String
    Get
      Return CStr(Me.Getter("PaymentHandler"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("PaymentHandler", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property PccTransactionId() As String
    Get
      Return CStr(Me.Getter("PccTransactionId"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("PccTransactionId", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property PostalCode() As String
    Get
      Return CStr(Me.Getter("PostalCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("PostalCode", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property PrepaidCardFlag() As Boolean
    Get
      Return CBool(Me.Getter("PrepaidCardFlag"))
    End Get
    Set(ByVal Value As Boolean)
      Me.Setter("PrepaidCardFlag", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ProcessorResponseCode() As String
    Get
      Return CStr(Me.Getter("ProcessorResponseCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ProcessorResponseCode", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ProcessorResponseMessage() As String
    Get
      Return CStr(Me.Getter("ProcessorResponseMessage"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ProcessorResponseMessage", Value)
    End Set
  End Property

  ''' <summary>
  ''' Long-typed like OriginalReceiptNumber, SettlementNumber and VoucherNumber. All of them use the
  ''' same CLng conversion and the same rounding.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ReceiptNumber() As Long
    Get
      Return CLng(Me.Getter("ReceiptNumber"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("ReceiptNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property RejectReason() As String
    Get
      Return CStr(Me.Getter("RejectReason"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("RejectReason", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ReqStatusCode() As String
    Get
      Return CStr(Me.Getter("ReqStatusCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ReqStatusCode", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ReqStatusDate() As Date
    Get
      Return CDate(Me.Getter("ReqStatusDate"))
    End Get
    Set(ByVal Value As Date)
      Me.Setter("ReqStatusDate", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ReqTimestamp() As Date
    Get
      Return CDate(Me.Getter("ReqTimestamp"))
    End Get
    Set(ByVal Value As Date)
      Me.Setter("ReqTimestamp", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ReqTypeCode() As String
    Get
      Return CStr(Me.Getter("ReqTypeCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ReqTypeCode", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Requester() As String
    Get
      Return CStr(Me.Getter("Requester"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("Requester", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property RequestToken() As String
    Get
      Return CStr(Me.Getter("RequestToken"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("RequestToken", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ResponseCode() As String
    Get
      Return CStr(Me.Getter("ResponseCode"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ResponseCode", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ResponseMessage() As String
    Get
      Return CStr(Me.Getter("ResponseMessage"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ResponseMessage", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property SessionID() As String
    Get
      Return CStr(Me.Getter("SessionID"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SessionID", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property SettlementNumber() As Long
    Get
      Return CLng(Me.Getter("SettlementNumber"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("SettlementNumber", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property SourceCountry() As String
    Get
      Return CStr(Me.Getter("SourceCountry"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("SourceCountry", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property State() As String
    Get
      Return CStr(Me.Getter("State"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("State", Value)
    End Set
  End Property

  ''' <summary>
  ''' Integer rather than Long, so the range is narrower than the other Id fields. Reading a value
  ''' above 2,147,483,647 raises OverflowException in CInt.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property SubCustomerId() As Integer
    Get
      Return CInt(Me.Getter("SubCustomerId"))
    End Get
    Set(ByVal Value As Integer)
      Me.Setter("SubCustomerId", Value)
    End Set
  End Property

  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property VoucherNumber() As Long
    Get
      Return CLng(Me.Getter("VoucherNumber"))
    End Get
    Set(ByVal Value As Long)
      Me.Setter("VoucherNumber", Value)
    End Set
  End Property

  ''' <summary>
  ''' The last property, matching names(82), the last filled entry in PropertyDescriptors.
  ''' </summary>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ZipResult() As String
    Get
      Return CStr(Me.Getter("ZipResult"))
    End Get
    Set(ByVal Value As String)
      Me.Setter("ZipResult", Value)
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Returns the bindable property descriptors for this class, with the properties placed in the
  ''' order of the names array. It is Shared and reads no instance state.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim descriptors As System.ComponentModel.PropertyDescriptorCollection
    ' A VB array bound is an upper index, so names(83) creates slots 0 through 83. Entries are
    ' filled from index 0 in the same order the properties are declared.
    Dim names(83) As String
    ' A one-slot array (index 0 only) that holds the single attribute used as the filter for
    ' GetProperties.
    Dim attrs(0) As System.Attribute
    ' The list uses case-insensitive alphabetical order. For example, AuthReference at 8 comes
    ' before AVSResult at 9, and CardholderType at 12 before CardType at 13. A new property should
    ' be inserted at its alphabetical position, shifting the later indexes.
    names(0) = "ActualAmount"
    names(1) = "AddedBy"
    names(2) = "AddedOn"
    names(3) = "Address1"
    names(4) = "AffluenceIndicator"
    names(5) = "AnswerTimestamp"
    names(6) = "Application"
    names(7) = "ApprovedFlag"
    names(8) = "AuthReference"
    names(9) = "AVSResult"
    names(10) = "BaseAmount"
    names(11) = "Batch"
    names(12) = "CardholderType"
    names(13) = "CardType"
    names(14) = "CCAcctNumber"
    names(15) = "CCAuthorization"
    names(16) = "CCBillingDescription"
    names(17) = "CCCityBillingDescription"
    names(18) = "CCExpirationDate"
    names(19) = "CCIssuerNumber"
    names(20) = "CCName"
    names(21) = "CCPhoneBillingDescription"
    names(22) = "CCStartDate"
    names(23) = "CCURLBillingDescription"
    names(24) = "ChangedBy"
    names(25) = "ChangedOn"
    names(26) = "City"
    names(27) = "Comments"
    names(28) = "ConcurrencyId"
    names(29) = "ConfirmationNumber"
    names(30) = "CountryCode"
    names(31) = "CountryDescription"
    names(32) = "CreditCardReqAnswerId"
    names(33) = "CurrencyCode"
    names(34) = "CustomerCreditCardProfileId"
    names(35) = "CustomerIpAddress"
    names(36) = "CvvResult"
    names(37) = "DeferredCCAuthExpDate"
    names(38) = "EmailAddress"
    names(39) = "ErrorCode"
    names(40) = "FirstName"
    names(41) = "HomePhone"
    names(42) = "IcvFileMovedFlag"
    names(43) = "ItemNumber"
    names(44) = "LastName"
    names(45) = "LogMessage"
    names(46) = "MasterCustomerId"
    names(47) = "MerchantId"
    names(48) = "NewCardType"
    names(49) = "NewCCAcctNumber"
    names(50) = "NewCCExpirationDate"
    names(51) = "NewRequestToken"
    names(52) = "OrganizationId"
    names(53) = "OrganizationUnitId"
    names(54) = "OriginalAcutalAmount"
    names(55) = "OriginalAuthReference"
    names(56) = "OriginalReceiptNumber"
    names(57) = "OriginalReqType"
    names(58) = "OriginalRequestToken"
    names(59) = "PartialCCAccountNumber"
    names(60) = "PaymentHandler"
    names(61) = "PccTransactionId"
    names(62) = "PostalCode"
    names(63) = "PrepaidCardFlag"
    names(64) = "ProcessorResponseCode"
    names(65) = "ProcessorResponseMessage"
    names(66) = "ReceiptNumber"
    names(67) = "RejectReason"
    names(68) = "ReqStatusCode"
    names(69) = "ReqStatusDate"
    names(70) = "ReqTimestamp"
    names(71) = "ReqTypeCode"
    names(72) = "Requester"
    names(73) = "RequestToken"
    names(74) = "ResponseCode"
    names(75) = "ResponseMessage"
    names(76) = "SessionID"
    names(77) = "SettlementNumber"
    names(78) = "SourceCountry"
    names(79) = "State"
    names(80) = "SubCustomerId"
    names(81) = "VoucherNumber"
    ' The highest filled index, 82. The array bound and these indexes must be changed together
    ' when a property is added.
    names(82) = "ZipResult"
    ' Matches the Bindable(True) attribute on every property above. This asks for the properties
    ' carrying that attribute.
    attrs(0) = New System.ComponentModel.BindableAttribute(True)
    ' Properties are read from the type that GetAPITypeForInterface returns for
    ' CreditCardReqAnswer, not taken directly from GetType, and are filtered by attrs.
    descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CreditCardReqAnswer)), attrs)
    ' PropertyDescriptorCollection.Sort(String()) returns a new collection. The named properties
    ' come first in array order, and any others follow alphabetically. For example, ActualAmount
    ' (index 0) comes before ZipResult (index 82), whatever order GetProperties returned them in.
    Return descriptors.Sort(names)

  End Function

End Class

End Namespace
